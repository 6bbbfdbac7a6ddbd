Imports System.Media
Imports Microsoft.Win32
Imports System.Threading

Partial Public Class SongWriter
    Inherits Form
#Region "Sub/divisões"


    ''''''''''TIMER SECÇÃO   : INIT MenuBar+Piano+Pauta+Miscelanea

#Region "000E ...Menu Strip"
    ''' <summary>
    ''' Builds five top menus, each with three sub-items, and makes the strip the form's main menu.
    ''' Sub-items go to the menus in turn: 1, 6, 11 to Arquivo; 2, 7, 12 to Editar; and so on.
    ''' </summary>
    Private Sub ImplementaçãoDeMenuStrip()
        'MENUSTRIP Implementação : Na linha  Dim MeuMenuStrip As New MenuStrip que está  nas Declarações.
        'Cria-se uma MenuStrip e SubMenusStrip em todudo se fez um total de cinco items Principais.

        'Ultima Modifição em 08-01-2014.
        On Error GoTo Erro
        'Making a  MenuStrip et all 
        Dim item1, item2, item3, item4, item5, item6 As New ToolStripMenuItem

        ' ToBitmap gives the Image that the ToolStripMenuItem constructor takes.
        item1 = New ToolStripMenuItem("Arquivo", My.Resources._128nCSQuartiFusa.
            ToBitmap())

        item2 = New ToolStripMenuItem("Editar", My.Resources._016bCSSemiColcheia.
            ToBitmap())

        item3 = New ToolStripMenuItem("Mostrar", My.Resources._064_CSSemiFusa.
            ToBitmap())

        item4 = New ToolStripMenuItem("Play", My.Resources._032_CSFusa.
            ToBitmap())

        item5 = New ToolStripMenuItem("Andamento", My.Resources._016_CSSemiColcheia.
            ToBitmap())

        MeuMenuStrip.Items.Add(item1)
        MeuMenuStrip.Items.Add(item2)
        MeuMenuStrip.Items.Add(item3)
        MeuMenuStrip.Items.Add(item4)
        MeuMenuStrip.Items.Add(item5)

        CType(item1.DropDown, ToolStripDropDownMenu).ShowImageMargin = True
        CType(item2.DropDown, ToolStripDropDownMenu).ShowImageMargin = True
        CType(item3.DropDown, ToolStripDropDownMenu).ShowImageMargin = True
        ' The Play and Andamento drop-downs hide the image margin, so their sub-item icons are not
        ' shown.
        CType(item4.DropDown, ToolStripDropDownMenu).ShowImageMargin = False
        CType(item5.DropDown, ToolStripDropDownMenu).ShowImageMargin = False


        'formating the menu i.e., adding subitems
        'and adding bitmap image to subitems
        Dim ItemMenu1, ItemMenu2, ItemMenu3, ItemMenu4, ItemMenu5,
            ItemMenu6, ItemMenu7, ItemMenu8, ItemMenu9, ItemMenu10,
            ItemMenu11, ItemMenu12, ItemMenu13, ItemMenu14, ItemMenu15 As New ToolStripMenuItem

        ItemMenu1 = New ToolStripMenuItem("qq",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu1_Click)

        ItemMenu2 = New ToolStripMenuItem("UNDO",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu2_Click)

        ItemMenu3 = New ToolStripMenuItem("MostrarCódigo",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu3_Click)

        ItemMenu4 = New ToolStripMenuItem("Notação Adicionada (Icons)",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu4_Click)
        ItemMenu5 = New ToolStripMenuItem("Lento",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu5_Click)

        ItemMenu6 = New ToolStripMenuItem("Sair",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu6_Click)

        ItemMenu7 = New ToolStripMenuItem("REDO",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu7_Click)

        ItemMenu8 = New ToolStripMenuItem("Matriz de consulta",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu8_Click)

        ItemMenu9 = New ToolStripMenuItem("qq",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu9_Click)
        ItemMenu10 = New ToolStripMenuItem("Intermédio",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu10_Click)
        ItemMenu11 = New ToolStripMenuItem("qq",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu11_Click)

        ItemMenu12 = New ToolStripMenuItem("RESET",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu12_Click)

        ItemMenu13 = New ToolStripMenuItem("Apresentação",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu13_Click)
        ItemMenu14 = New ToolStripMenuItem("qq",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu14_Click)

        ItemMenu15 = New ToolStripMenuItem("Rápido",
                    My.Resources._000wSSBem.
            ToBitmap(), AddressOf SubItemMenu15_Click)

        'adding the subitems to  MenuStrip items
        item1.DropDownItems.Add(ItemMenu1)
        item1.DropDownItems.Add(ItemMenu6)
        item1.DropDownItems.Add(ItemMenu11)

        item2.DropDownItems.Add(ItemMenu2)
        item2.DropDownItems.Add(ItemMenu7)
        item2.DropDownItems.Add(ItemMenu12)

        item3.DropDownItems.Add(ItemMenu3)
        item3.DropDownItems.Add(ItemMenu8)
        item3.DropDownItems.Add(ItemMenu13)

        item4.DropDownItems.Add(ItemMenu4)
        item4.DropDownItems.Add(ItemMenu9)
        item4.DropDownItems.Add(ItemMenu14)

        item5.DropDownItems.Add(ItemMenu5)
        item5.DropDownItems.Add(ItemMenu10)
        item5.DropDownItems.Add(ItemMenu15)
        'Configurar e carregar o MeuMenuStrip 

        MainMenuStrip = MeuMenuStrip
        'Add the MenuStrip onto the form
        Controls.Add(MainMenuStrip)
        Exit Sub
' Menus added before a failing line stay on the strip, and the strip itself is not added to the
' form.
Erro:               MsgBox("Erro detectado na sub ImplementaçãoDeMenuStrip :    " & ErrorToString())
    End Sub

    Private Sub SubItemMenu1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageBox.Show("Menu Item 1 Clicked")
    End Sub
    Private Sub SubItemMenu2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'UNDO
        'Apaga a ultima nota adicionada manualmente á pauta Musical Gigante .

        MessageBox.Show("Vai Apagar a ultima Nota que colocou na pauta ...")
        ' The staff is cleared first and the count is reduced after it. The count decides how far
        ' PlayDragDrop and the array resizing reach.
        ManualClearBtn_MouseClick(sender, e)
        NumItensAdicionados -= 1
        MatSomDragDrop.Last().Equals(0) ' zero?
        MatPosDragDrop.Last().Equals(0) 'zero?
    End Sub

    Private Sub SubItemMenu3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'MostrarCódigo

        MostrarCódigo = True
        Me.VerticalScroll.Value = 0
        Call ApresentaçõesNaRichtextBox()
    End Sub
    Private Sub SubItemMenu4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Notação Adicionada
        ' Mostra as Notas adicionadas manualmente e posteriormente toca-as 
        ' ao contrario da Sub Button10_Click() que  usa  AF2  , acompanhando a animação na FlLayPanel2 .
        MessageBox.Show("Vou tentar tocar os icons  que  adicionou manualmente  á pauta !...")
        Me.VerticalScroll.Value = 0
        PlayDragDrop()
    End Sub
    Private Sub SubItemMenu5_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Andamento Lento 
        MessageBox.Show("Andamento Lento = 3")
        Andamento = 3
        Me.VerticalScroll.Value = 0
    End Sub
    Private Sub SubItemMenu6_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim resposta = MessageBox.Show("Deseja mesmo Sair ?...", "", MessageBoxButtons.OKCancel)
        If resposta = DialogResult.OK Then
            ' End stops the whole process right after the form closes.
            Me.Close()
            End
        Else
        End If
    End Sub
    Private Sub SubItemMenu7_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'REDO
        MessageBox.Show("Refaz o que  apagou...")
        Dim IndiceAntes As Integer = IndiceMemPautaManual
        ManualRedrawBtn_MouseClick(sender, e)
        ' Raises the count after a redraw that stepped, so the next playback includes the
        ' restored entry.
        If IndiceMemPautaManual > IndiceAntes Then NumItensAdicionados += 1

    End Sub
    Private Sub SubItemMenu8_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Matriz de Consulta
        'Mostra  a ultima nota que foi Inserida  na  ultima linha e posição da Pauta ...
        Me.VerticalScroll.Value = 0
        DataGridSHOW()

    End Sub
    Private Sub SubItemMenu9_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageBox.Show("Menu Item 1 Clicked")
        Me.VerticalScroll.Value = 0

    End Sub
    Private Sub SubItemMenu10_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Andamento 
        MessageBox.Show("Andamento Normal = 2")
        Andamento = 2
        Me.VerticalScroll.Value = 0
    End Sub
    Private Sub SubItemMenu11_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageBox.Show("Menu Item 3 Clicked")


    End Sub
    Private Sub SubItemMenu12_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'RESET 

        MessageBox.Show("Apaga Tudo  ...Sem  Retorno  ...")
        ManualReset_MouseClick(sender, e)
        ' With the count at 0, PlayDragDrop still visits entry 0.
        NumItensAdicionados = 0
        MatNotasDragDrop.DefaultIfEmpty()
        MatSomDragDrop.DefaultIfEmpty()
        MatPosDragDrop.DefaultIfEmpty()
    End Sub
    Private Sub SubItemMenu13_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Apresntação 
        ApresentaçãoBoolean = True
        Me.VerticalScroll.Value = 0
        Call ApresentaçõesNaRichtextBox()
    End Sub
    Private Sub SubItemMenu14_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageBox.Show("Menu Item 3 Clicked")
        Me.VerticalScroll.Value = 0

    End Sub
    Private Sub SubItemMenu15_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Andamento  Rápido 
        MessageBox.Show("Andamento Rápido =1")
        Andamento = 1
        Me.VerticalScroll.Value = 0
    End Sub

    ''' <summary>
    ''' The NumItensAdicionados parameter hides the form field of the same name, so the slot written
    ''' is the one the caller passes in.
    ''' </summary>
    Private Sub MatrizDasNotasAdicionadasManualmente(ByVal MyCharName As String, _
                                    ByVal NotaFinalNoDrop As Integer, _
                                    ByVal Pos As Point, _
                                    ByVal NumItensAdicionados As Integer, _
                                    ByVal Index As Integer)

        'Objectivo : Avaliar Matrizes envolvidas na manipulação criação das notas Para:

        'Crir a Matriz das Notas Adicionadas Manualmente
        'cria a Matriz sonora das Notas Adicionadas Manualmente 
        'cria a Matriz Posicional das Notas Adicionadas Manualmente 
        'Cria cria a posição das Pausas Não Sonoras
        '
        'Resolução Eficaz de Arrays e Matrizes dinamicas Visual Basic 
        On Error GoTo Erro


        ' Each array must hold index NumItensAdicionados, so it is sized to count + 1. At 0
        ' nothing is resized, so slot 0 must already exist. A smaller count also shrinks all four
        ' arrays, which drops the entries beyond it.
        If NumItensAdicionados > 0 Then
            Array.Resize(MatNotasDragDrop, NumItensAdicionados + 1)
            Array.Resize(MatSomDragDrop, NumItensAdicionados + 1)
            Array.Resize(MatPosDragDrop, NumItensAdicionados + 1)
            Array.Resize(MatIndexDragDrop, NumItensAdicionados + 1)

        End If

        'Chord>>>-"01CSSemiFusaLaS", "0NN9CSSemiFusaSilencio",
        'Solo>> "0NN9CSSemiFusaSilencio", "1NN6CSColcheiaPer", "0NN0CSSemiFusaSilencio",
        'Algorithm to capture music notes in MatrixNotes

        '1.IF NOTAMUSICAL =1  (Las, Si, DO, DOs, RE, REs, MI,FA, FAs,SOL, SOLs Less(x))
        ' ITS A NOTA!!
        '2.Use NOTAMUSICAL to get the position X into de matrix MatrizDeFocusBackgroundColorNotes
        '3. Use Y = Y to save music sound position X into Matrix ....
        If Mid(MyCharName, 6, 2) = "CS" Then

            MatNotasDragDrop.SetValue(MyCharName, NumItensAdicionados)
            MatSomDragDrop.SetValue(NotaFinalNoDrop, NumItensAdicionados)
            MatPosDragDrop.SetValue(Pos, NumItensAdicionados)
            MatIndexDragDrop.SetValue(Index, NumItensAdicionados)
        End If

        ' Silent entries ("SS" at characters 6-7: rests, time signatures, ties and accidentals) keep
        ' name, position and index only. Their MatSomDragDrop slot keeps whatever value it already
        ' held.
        If Mid(MyCharName, 6, 2) = "SS" Then
            MatNotasDragDrop.SetValue(MyCharName, NumItensAdicionados)
            MatPosDragDrop.SetValue(Pos, NumItensAdicionados)
            MatIndexDragDrop.SetValue(Index, NumItensAdicionados)
        End If
        Exit Sub
Erro:       MsgBox("Erro detectado na  sub MatrizDasNotasAdicionadasManualmente...." & ErrorToString())
    End Sub
    Private Sub MatrizDoQueSeVaiTocando()
    End Sub
    ''' <summary>
    ''' Plays one note, blocks the calling thread for its length, then stops it. Names without "CS"
    ''' at characters 6 and 7 are ignored.
    ''' </summary>
    Private Sub TemporizaçãoDaNota(ByVal NotaFinalNoDrop As Integer, ByVal MyCharName As String)
        UltimaNotaMusical = NotaFinalNoDrop
        If Mid(MyCharName, 6, 2) = "CS" Then
            PlayMusicalNote(UltimaNotaMusical, VolumeKey, Octave)

            ' Mid is 1-based, so this reads characters 2 to 4. Val parses only the leading digits
            ' and returns 0 when there are none. That 0 is what the "> 0" test below rejects.
            Dim TimeOnOffNoteString As Integer = Val(Mid(MyCharName, 2, 3))
            ' When the value is 0, the note is started above but OffMusicalNote is not reached.
            If IsNumeric(TimeOnOffNoteString) And TimeOnOffNoteString > 0 Then

                ' Duration in ms = (1000 × Andamento) / the number read from characters 2 to 4 of
                ' the name. With "016" and Andamento 2 this gives 2000 / 16 = 125 ms. The /
                ' operator divides as Double and the result is rounded into the Integer, so
                ' Andamento 3 gives 3000 / 16 = 187.5, which becomes 188.
                Dim TimeOnOffNoteSleep As Integer = (1000 * Andamento) / TimeOnOffNoteString
                Thread.Sleep(TimeOnOffNoteSleep)

                'problemas   aqui quando a posição <> 0  pq CS algumas notas podem  tocar seguidas e não soam
                OffMusicalNote(UltimaNotaMusical, Octave)

                'Os valores AutoResetEvents   foram passados para o button3_CLick aparentou funcionar  ok

            End If
        Else
            'Não faz absolutamente nada
        End If

    End Sub
    ''' <summary>
    ''' A rest only waits. Nothing is played, but UltimaNotaMusical is still overwritten.
    ''' </summary>
    Private Sub TemporizaçãoDaPausa(ByVal NotaFinalNoDrop As Integer, ByVal MyCharName As String)

        If Mid(MyCharName, 6, 2) = "SS" Then
            UltimaNotaMusical = NotaFinalNoDrop
            Dim TimeOnOffNoteString As Integer = Val(Mid(MyCharName, 2, 3))
            If IsNumeric(TimeOnOffNoteString) And TimeOnOffNoteString > 0 Then
                Dim TimeOnOffNoteSleep As Integer = (1000 * Andamento) / TimeOnOffNoteString
                Thread.Sleep(TimeOnOffNoteSleep)
            End If
        Else
            'Não faz absolutamente nada
        End If
    End Sub
    ' '''''''''TIMER SECÇÃO

    ''Inicio  PlayDragDrop  08-04-2014 /*-+       
    Private Sub PlayDragDrop()

        ' Playback shows the staff and hides the table and the code view. Each view method sets
        ' the same controls, so only one of these three is shown at a time.
        If Not FlLayPanel2.Visible Then
            FlLayPanel2.Visible = True
        End If

        If DataShow.Visible Then
            DataShow.Visible = False
        End If

        If CodeRichTextBox.Visible Then
            CodeRichTextBox.Visible = False
        End If

        If Not PautaRichTextBox.Visible Then
            PautaRichTextBox.Visible = True
        End If

        '***1****Renascer  a pauta em branco 
        ReconstruçãoDaPautaVaziaParaRichText()

        'Memorizar o estado  vasio da RichtextBox  
        Dim PautaComPorVezesAsNotasAdicionadas As New Bitmap(PautaRichTextBox.Width, PautaRichTextBox.Height)
        ' CreateGraphics draws straight onto the control surface. That drawing is not kept when
        ' the control repaints, so each symbol is also drawn on the bitmap that is pasted.
        Dim GrafPautaComPorVezesAsNotasAdicionadas As Graphics = PautaRichTextBox.CreateGraphics
        Dim GrafBitmapColado As Graphics = Graphics.FromImage(PautaComPorVezesAsNotasAdicionadas)

        '**2***salta para o inicio da pauta  
        Me.VerticalScroll.Value = 0

        '***3** Permitis  a impressão nesta Área
        Dim BmpArea As New Rectangle((FlLayPanel2.Location), PautaRichTextBox.Size)

        '****4**Imprime a area no Bitmap     IAM AREA
        PautaRichTextBox.DrawToBitmap(PautaComPorVezesAsNotasAdicionadas, BmpArea)

        '*5*Realiza  o redrawn do Figure
        '*****LOOP sobre as notas a DrawableString /e tocar com Delay de acordo com a nota musical
        '**cada nota $ tocada  $*   do que a ultiima nota adicionada.
        For I As Integer = 0 To NumItensAdicionados ' here  0 to  numitems  ALERTA!!!chord 1 to num items
            Dim PosDraw As Point
            PosDraw = Nothing
            PosDraw.X = MatPosDragDrop(I).X
            PosDraw.Y = MatPosDragDrop(I).Y

            'Não é preciso  subtrair a posição do RichTextBox  !!!!ESTA CERTO ASIM    
            Dim PosOfRichBox As Point = PautaRichTextBox.PointToScreen(New Point(PosDraw.X, PosDraw.Y)) 'PosMemorizadaNaPauta In Absolute position of de RichTextbox

            'Avaliar as notas ToquePosicionalDrums 
            Dim MyCharImage As Bitmap = CharLabel(MatIndexDragDrop(I)).Image ' In Absolute Postion

            'Onde que se procede que adicionando TOCAR uma nota quando ela já está toda elaborada ainda sem tocar....
            'colocar  um   PictureBox   exactamente por cima do  PosOfRichBox  ou  fazer um  PicForm  no quadrante 0
            'e preencher com cadaa fase  até tocar a  ULtima MeMeString  e todasas anteriores  ...

            'problemas   aqui quando a posição <> 0  pq CS algumas notas podem  tocar seguidas e não soam
            Dim TimeOnOffNoteString As Integer = Val(Mid(MatNotasDragDrop(I), 2, 3))
            UltimaNotaMusical = MatSomDragDrop(I)
            Dim MemeString As String = MatNotasDragDrop(I)

            GrafPautaComPorVezesAsNotasAdicionadas.DrawImage(MyCharImage, PosDraw)
            GrafBitmapColado.DrawImage(MyCharImage, PosDraw)
            ' The image reaches the RichTextBox through the system clipboard, so whatever the user
            ' had copied is replaced.
            Clipboard.SetImage(PautaComPorVezesAsNotasAdicionadas)

            Try

                '****6**COLA A DRAWED NOTE   NA PAUTA 
                PautaRichTextBox.Paste()

                ' The pasted image can show before Thread.Sleep below, which holds this thread for
                ' the whole note.
                Application.DoEvents()
                GrafPautaComPorVezesAsNotasAdicionadas.Clip.Dispose()
            Catch ex As Exception
                'não faz nada só fica aqui quando no Di is Nothing...
            Finally
                '*7**Limpeza  das coordenadas  ...LOOP FINAL        

                If I = NumItensAdicionados Then
                    GrafBitmapColado.ResetClip()

                End If

            End Try
            ' Characters 6 and 7 decide the sound: "CS" plays and then stops the note, "SS" only
            ' waits. Any other code is drawn without a pause.
            If Mid(MemeString, 6, 2) = "CS" Then
                PlayMusicalNote(UltimaNotaMusical, VolumeKey, Octave)

                If (IsNumeric(TimeOnOffNoteString) And TimeOnOffNoteString > 0) Then
                    ' Same timing rule as TemporizaçãoDaNota: a larger Andamento gives a longer
                    ' sleep. Slow is 3, normal is 2 and fast is 1. With "128" and Andamento 1,
                    ' 1000 / 128 = 7.8125, which rounds to 8 ms.
                    Dim TimeOnOffNoteSleep As Integer = (1000 * Andamento) / TimeOnOffNoteString
                    Thread.Sleep(TimeOnOffNoteSleep)
                    OffMusicalNote(UltimaNotaMusical, Octave)
                End If

            ElseIf Mid(MemeString, 6, 2) = "SS" Then
                If (IsNumeric(TimeOnOffNoteString) And TimeOnOffNoteString > 0) Then
                    Dim TimeOnOffNoteSleep As Integer = (1000 * Andamento) / TimeOnOffNoteString
                    Thread.Sleep(TimeOnOffNoteSleep)
                End If

            End If

        Next I
        GrafPautaComPorVezesAsNotasAdicionadas.Dispose()
        GrafBitmapColado.Dispose()
    End Sub

    'Partir  da pauta  mostrar a Matriz  EndOf  'Matriz de Consulta  MENUsTRIP
    Private Sub DataGridSHOW() 'Partir  da pauta  mostrar a Matriz

        On Error GoTo Erro
        ' Hides the staff and code views so the table is the view shown.
        If PautaRichTextBox.Visible Then
            PautaRichTextBox.Visible = False
        End If
        If CodeRichTextBox.Visible Then
            CodeRichTextBox.Visible = False
        End If

        If Not FlLayPanel2.Visible Then
            FlLayPanel2.Visible = True
        End If
        If Not DataShow.Visible Then
            DataShow.Visible = True
        End If

        ' DataShow must have at least MemóriaPauta.ColumnCount columns. Otherwise the handler
        ' below shows the error.
        For i = 0 To MemóriaPauta.ColumnCount - 1
            DataShow.Columns(i).Name = MemóriaPauta.Columns(i).Name ' I âm overiting the i it is  easier

        Next


        With DataShow

            ' Values are copied cell by cell, row index j matching the source row, into rows
            ' added once per call.
            .Rows.Clear()
            For i = 0 To MemóriaPauta.ColumnCount - 1
                For j = 0 To MemóriaPauta.Rows.Count - 1
                    If i = 0 Then .Rows.Add()
                    .Rows(j).Cells(i).Value = MemóriaPauta.Rows(j).Cells(i).Value
                Next j
            Next i
        End With

        Exit Sub
Erro:  MsgBox("Detectado Erro na Sub DataGridSHOW :  " & ErrorToString())
    End Sub

    Private Sub ApresentaçõesNaRichtextBox()

        If FlLayPanel2.Visible Then
            FlLayPanel2.Visible = False
        End If
        If DataShow.Visible Then
            DataShow.Visible = False
        End If

        If PautaRichTextBox.Visible Then
            PautaRichTextBox.Visible = False
        End If

        If Not CodeRichTextBox.Visible Then
            CodeRichTextBox.Visible = True
        End If

        ' The presentation text takes precedence over the code text. Each flag is cleared once
        ' used, so a call with neither flag set keeps the current text.
        If ApresentaçãoBoolean = True Then
            CodeRichTextBox.Rtf = My.Resources.Apresentação
            ApresentaçãoBoolean = False
        ElseIf MostrarCódigo = True Then
            CodeRichTextBox.Rtf = My.Resources.SongWriterCódigoV1020
            MostrarCódigo = False
        Else
            'Nothing here
        End If

    End Sub

#End Region
''Fim  PlayDragDrop  08-04-2014 /*-+       


#Region "004.000 !...Loading and configuring DragDrop LABELs TOOLTIPS"

    Public Sub LoadTooltips()

        On Error GoTo Erro
        ttip.AutoPopDelay = 2000
        ttip.InitialDelay = 1000
        ttip.ReshowDelay = 500

        ' lblOctave must have indexes 1 to 5 and lblChords indexes 1 to 11. A missing one sends
        ' control to the handler.
        For I As Integer = 1 To 5
            ttip.SetToolTip(lblOctave(I), "Octave")
        Next I

        For J As Integer = 1 To 11
            ttip2.SetToolTip(lblChords(J), "Chords...for UNDER piano")
        Next J
        ttip3.SetToolTip(ChordsComboBoxInstruments, "Instruments for - UNDER piano")
        ttip5.SetToolTip(ButtonSwitch2, "Keys plays - TOP piano ")
        ttip6.SetToolTip(ButtonSwitch1, "Keys plays - Under piano ")
        ttip7.SetToolTip(SoloComboBoxInstruments, "Instruments for - TOP piano")
        ttip8.SetToolTip(TextInput, "Input some correction for value of Y")
        ttip9.SetToolTip(TextInput, "Input some correction for Pianos ")
        ttip10.SetToolTip(SusOrBemois, "Choose Sustenidos for your music ")
        ttip11.SetToolTip(BemoisOrSus, "Choose Bemóis for your music ")
        ttip12.SetToolTip(GoOnSup, "Retomar Notas Apagadas - Piano Sup")
        ttip13.SetToolTip(GoBackSup, "Apagar Notas  - Piano Sup")
        ttip14.SetToolTip(GoOnInf, "Retomar Notas Apagadas - Piano Inf")
        ttip15.SetToolTip(GoBackInf, "Apagar Notas  - Piano Inf")
        ttip16.SetToolTip(ManualClearBtn, "Editar Pauta Manualmente ")
        ttip17.SetToolTip(ManualRedrawBtn, "Editar Pauta Manualmente ")
        Exit Sub
Erro:  MsgBox("Erro detectado NameOf Sub LoadTooltips ...." & ErrorToString())
    End Sub


#End Region
    ''''''''''TIMER SECÇÃO

#Region "004.008 !...CurrentY RED FOCUS PictureBox CallBack"


    Private Sub SusOrBemois_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SusOrBemois.MouseClick
        ' The two accidental buttons act as a pair. The chosen one turns red, the other goes back
        ' to Azure, and Acidentes takes the chosen mode's name.
        If SusOrBemois.Visible = True Then
            ttip10.SetToolTip(SusOrBemois, "Choose Sustenidos for your music ")
            SusOrBemois.Text = "#"
            SusOrBemois.BackColor = Color.Red
            Acidentes = "Sustenidos"
            BemoisOrSus.BackColor = Color.Azure
            MsgBox("Escolheu a Modalidade de " & Acidentes)
        End If
    End Sub
    Private Sub BemoisOrSus_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BemoisOrSus.MouseClick
        If BemoisOrSus.Visible = True Then
            ttip11.SetToolTip(BemoisOrSus, "Choose Bemóis for your music ")
            BemoisOrSus.Text = "b"
            BemoisOrSus.BackColor = Color.Red
            Acidentes = "Bemóis"
            SusOrBemois.BackColor = Color.Azure
            MsgBox("Escolheu a Modalidade de " & Acidentes)
        End If
    End Sub


#End Region

#Region "004.030 !...The TOP  Piano Switch Implementation and settings"
    ''' <summary>
    ''' Builds the Solo/Chords mode switch under the top piano and adds it to the form with its
    ''' caption.
    ''' </summary>
    Public Sub CreateButtonsSwicht()

        Dim titulo4 As New Label With {
                   .Text = "Computor KeyBoard Play Options",
                   .Font = New Font("Arial", 8, FontStyle.Italic),
                   .Location = New Point(265, 580),
                   .ForeColor = Color.FromArgb(120, 120, 120),
                   .BackColor = Color.FromArgb(20, 20, 20),
                   .TextAlign = ContentAlignment.MiddleCenter,
                   .AutoSize = True
               }

        With ButtonSwitch1
            .Text = "Chords"
            .Font = New Font("Arial", 8, FontStyle.Regular)
            .Size = New Point(50, 20)
            .Location = New Point(360, 560)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BackColor = Color.FromArgb(20, 20, 20)
            .TextAlign = ContentAlignment.MiddleCenter
            AddHandler .MouseDown, AddressOf ButtonSwitch1_MouseDown
        End With


        With ButtonSwitch2
            .Text = "Solo"
            .Font = New Font("Arial", 8, FontStyle.Regular)
            .Size = New Point(50, 20)
            .Location = New Point(300, 560)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BackColor = Color.FromArgb(20, 20, 20)
            .TextAlign = ContentAlignment.MiddleCenter
            AddHandler .MouseDown, AddressOf ButtonSwitch2_MouseDown
        End With

        Me.Controls.Add(ButtonSwitch1)
        Me.Controls.Add(ButtonSwitch2)
        Me.Controls.Add(titulo4)

    End Sub

    ''' <summary>
    ''' Red marks the active key mode. Switching to Chords resets Note, and switching to Solo resets
    ''' NoteChords.
    ''' </summary>
    Private Sub ButtonSwitch1_MouseDown(sender As Object, e As MouseEventArgs)
        Me.ButtonSwitch2.BackColor = Color.FromArgb(20, 20, 20)
        Me.ButtonSwitch1.BackColor = Color.FromArgb(255, 20, 20)
        ModeKeysDown = "Chords"
        Note = 0

    End Sub

    Private Sub ButtonSwitch2_MouseDown(sender As Object, e As MouseEventArgs)
        Me.ButtonSwitch1.BackColor = Color.FromArgb(20, 20, 20)
        Me.ButtonSwitch2.BackColor = Color.FromArgb(255, 20, 20)
        ModeKeysDown = "Solo"
        NoteChords = 0

    End Sub


#End Region
#End Region
End Class
