' Places whole-note glyphs, with an optional sharp or flat icon, on the staff image, and builds
' the instrument pickers. The lookup functions read a note name's first character to pick the
' accidental. They find the note's column in the MemóriaPauta grid, read a Y coordinate from a
' fixed row, store it in CoordenadaYInf and pass it to the lower-staff drawing routine. Each
' drawing routine copies the PictureBox background into a new bitmap, draws on it and puts it
' back. It also keeps the bitmap in an indexed memory array and scrolls FlLayPanel, so
' CreatePanelInstruments must have created that panel before any note is placed.
Option Explicit On

Imports System.Globalization.RegionInfo
Imports System.Globalization.CultureInfo
Imports System.Runtime.InteropServices

Partial Public Class SongWriter
    Inherits System.Windows.Forms.Form


#Region "MemoryMove"                                             'Região de Descrição 

    ''' <summary>
    ''' A name starting with "#" is a sharp and one starting with "b" is a flat; any other is
    ''' natural. Sharps and naturals are matched against column names and take Y from row 2 of that
    ''' column. Flats are matched against the values in row 3 and take Y from row 5 of the matching
    ''' column. The first match is drawn at once and returns True.
    ''' </summary>
    Private Function ObtençãoCoordenadaYInf(ByVal NotaChords As String, ByVal CoordenadaXInf As Integer) As Boolean
        ' Any runtime error, such as a non-numeric cell passed to CInt, jumps to err, shows a
        ' message and ends the function with the default False.
        On Error GoTo err

        Dim StrName As String = NotaChords
        Dim StrCellValue As String

        ' Mid returns the first character, so an empty name sets neither flag and is treated as
        ' natural. AcidSustenido and AcidBemol are form fields, set here and then passed by value
        ' to the drawing routine.
        If Mid(StrName, 1, 1) = "#" Then                                           'São dois Objectos na primeira Coluna E 
            AcidSustenido = True                                                   'o Sustenido(3 Notas por 2 objectos) 
        Else
            AcidSustenido = False
        End If

        If Mid(StrName, 1, 1) = "b" Then                                           'São dois Objectos na primeira Coluna E  
            AcidBemol = True                                                       'o Bemol(3 Notas por 2 objectos)  
        Else                                                                       'Em seguida procura da coordenada NotaY( 
            AcidBemol = False                                                      'IndexRow + 1) na linha 2 de notas ou LI '
        End If                                                                     'valores Y1 ou Y3
        ' Both flags come from the same first character, so they are never both True and only one
        ' of the three blocks below runs.
        If AcidSustenido = True And AcidBemol = False Then '#########################################################################
            For Each ColX As DataGridViewColumn In Me.MemóriaPauta.Columns                 'Obtenção do index da coluna do Sustenido
                StrCellValue = ColX.Name
                If StrCellValue = StrName Then
                    Dim intColIndexPauta As Integer = ColX.Index
                    Dim intNotaY As Integer
                    ' Row 2 of the note's own column holds its vertical pixel position on the
                    ' staff.
                    intNotaY = CInt(MemóriaPauta.Rows(2).Cells(intColIndexPauta).Value)
                    CoordenadaYInf = intNotaY
                    ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, intNotaY, AcidSustenido, AcidBemol)
                    Return True
                End If
            Next
        End If
        If AcidBemol = True And AcidSustenido = False Then '#########################################################################
            ' Flat names are not column names, so they are found among the cell values of row 3
            ' instead.
            For Each CellX As DataGridViewCell In Me.MemóriaPauta.Rows(3).Cells 'Obtenção do index da coluna do Bemol 
                ' Every cell in row 3 must hold a value, because ToString on an empty cell raises
                ' an error that ends in the err message.
                StrCellValue = CellX.Value.ToString                        'Abaixo Obtenção da Coordenada(x3) do Bemol 
                If StrCellValue = StrName Then                             '(Colocar dos Ptos (:) Separadores)         
                    Dim intColIndex As Integer = CellX.ColumnIndex         'Abaixo é descriminado a coordenada 
                    ' The Y for a flat comes from row 5 of the column where the name was found,
                    ' not from row 2.
                    Dim intNotaY = CInt(MemóriaPauta.Rows(5).Cells(intColIndex).Value) '4 (linha do Bemol) 
                    CoordenadaYInf = intNotaY
                    ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, intNotaY, AcidSustenido, AcidBemol)
                    Return True
                End If
            Next
        End If
        If AcidBemol = False And AcidSustenido = False Then
            For Each ColX As DataGridViewColumn In Me.MemóriaPauta.Columns                    'Obtenção do index da coluna FA ou SOL
                StrCellValue = ColX.Name
                If StrCellValue = StrName Then
                    Dim intColIndexPauta As Integer = ColX.Index
                    Dim intNotaY As Integer
                    intNotaY = CInt(MemóriaPauta.Rows(2).Cells(intColIndexPauta).Value)
                    CoordenadaYInf = intNotaY
                    ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, intNotaY, AcidSustenido, AcidBemol)
                    Return True
                End If
            Next
        End If
        ' Reached only when no column or row 3 cell matches; nothing is drawn and CoordenadaYInf
        ' keeps its earlier value.
        Return False

err:
        ' After the message, execution falls through to End Function, so the caller receives
        ' False.
        MsgBox("Detectado um erro na Function ObtençãoCoordenadaYInf...." & ErrorToString())
    End Function

    ''' <summary>
    ''' Only elements 1 to 4 of the array are read, so the array needs at least five slots. Elements
    ''' that are Nothing or that match nothing are skipped. The function returns after the first
    ''' element it places, so one call draws one note of the chord. Every case takes Y from row 1,
    ''' and flats are searched in row 2 rather than row 3.
    ''' </summary>
    Private Function ObtençãoCoordenadaYInfChords(ByVal NotaChordsName() As String, ByVal CoordenadaXInf As Integer) As Boolean
        On Error GoTo err
        '####################################################################################################################
        Dim StrName As String
        Dim StrCellValue As String
        ' Index 0 is never read; a chord note stored there is ignored.
        For i As Integer = 1 To 4
            ' A missing note leaves the flags from the previous element untouched, because they
            ' are only reassigned inside this block.
            If IsNothing(NotaChordsName(i)) = False Then
                StrName = NotaChordsName(i)
                'Detecção se há Sustenido ou BeMol na Nota Y do teclado
                If Mid(StrName, 1, 1) = "#" Then                                           'O Sustenido(3 Notas por 2 objectos) 
                    AcidSustenido = True
                Else                                                                       'O Bemol(3 Notas por 2 objectos)  
                    AcidSustenido = False
                End If
                If Mid(StrName, 1, 1) = "b" Then
                    AcidBemol = True
                Else                                                                       'Em seguida procura da coordenada NotaY( 
                    AcidBemol = False
                End If
                'Colocação da Nota no PictureBox
                If AcidSustenido = True And AcidBemol = False Then                         'PosY1 ou Y3
                    For Each ColX As DataGridViewColumn In Me.MemóriaPauta.Columns         'Obtenção do index da coluna do Sustenido
                        StrCellValue = ColX.Name
                        If StrCellValue = StrName Then
                            Dim intColIndexPauta As Integer = ColX.Index
                            Dim intNotaY1 As Integer
                            ' Row 1 is used here, unlike row 2 in the single-note lookup, so chord
                            ' notes get a different Y for the same column.
                            intNotaY1 = CInt(MemóriaPauta.Rows(1).Cells(intColIndexPauta).Value)
                            CoordenadaYInf = intNotaY1
                            ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, intNotaY1, AcidSustenido, AcidBemol)
                            Return True
                        End If
                    Next
                End If
                If AcidBemol = True And AcidSustenido = False Then                         'PosY1
                    ' For flats, the row 2 values serve as the name list, and the Y is read from
                    ' row 1 of the matching column.
                    For Each CellX As DataGridViewCell In Me.MemóriaPauta.Rows(2).Cells  'Obtenção do index da coluna do Bemol 
                        StrCellValue = CellX.Value.ToString                              'Abaixo Obtenção da Coordenada(x2) do Bemol 
                        If StrCellValue = StrName Then                                   '(Colocar dos Ptos (:) Separadores)         
                            Dim intColIndex As Integer = CellX.ColumnIndex    'Abaixo é descriminado a coordenada 
                            Dim intNotaY1 = CInt(MemóriaPauta.Rows(1).Cells(intColIndex).Value) '4 (linha do Bemol) 
                            CoordenadaYInf = intNotaY1
                            ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, intNotaY1, AcidSustenido, AcidBemol)
                            Return True
                        End If
                    Next
                End If
                If AcidBemol = False And AcidSustenido = False Then                        'PosY2 ou Y4
                    For Each ColX As DataGridViewColumn In Me.MemóriaPauta.Columns         'Obtenção do index da coluna NORMAL
                        StrCellValue = ColX.Name
                        If StrCellValue = StrName Then
                            Dim intColIndexPauta As Integer = ColX.Index
                            Dim intNotaY1 As Integer
                            intNotaY1 = CInt(MemóriaPauta.Rows(1).Cells(intColIndexPauta).Value)
                            CoordenadaYInf = intNotaY1
                            ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, intNotaY1, AcidSustenido, AcidBemol)
                            Return True
                        End If
                    Next
                End If
            End If

        Next
        ' False means none of the four elements matched, and nothing was drawn.
        Return False

err:
        MsgBox("Detectado um erro na Function ObtençãoCoordenadaYInfChords...." & ErrorToString())
    End Function


    ''' <summary>
    ''' Created in CreatePanelInstruments; both drawing routines read and set its HorizontalScroll,
    ''' so placing a note before that method runs fails on a null panel.
    ''' </summary>
    Private WithEvents FlLayPanel As FlowLayoutPanel

    ''' <summary>
    ''' Draws on the upper staff and stores the result in BitmapMemPautaSup. The note head is drawn
    ''' EspassamentoEntreNotas to the right of X and centred on Y. The accidental sits 5 pixels
    ''' further left, centred using the sharp icon's height even when a flat is drawn. The draw
    ''' rectangles have fixed sizes of 24x32 and 20x20 whatever the resource sizes are.
    ''' </summary>
    Public Sub ColocaçãoEmPautaWithPictureBoxPSup(ByVal CoordenadaXSup As Integer,
                              ByVal CoordenadaY1 As Integer,
                              ByVal AcidSustenido As Boolean,
                              ByVal AcidBemol As Boolean)

        ' The resource heights only centre the glyphs vertically; they do not size them.
        Dim alturaSemibreve As Integer = My.Resources._001nCSSemiBreve.Height
        Dim alturaSustenido As Integer = My.Resources._000wSSSus.Height
        ' Dividing by 2 gives a Double that is converted back to Integer. With a semibreve height
        ' of 32 and Y of 100, the icon's top is at 84.
        Dim Posição1 As Point = New Point(CoordenadaXSup + EspassamentoEntreNotas, CoordenadaY1 - (alturaSemibreve / 2))
        Dim Posição2 As Point = New Point(CoordenadaXSup + EspassamentoEntreNotas - 5, CoordenadaY1 - (alturaSustenido / 2))
        Dim Dimensão As Size = New Size(24, 32)
        Dim Dimensão2 As Size = New Size(20, 20)
        Dim objectoRect As Rectangle = New Rectangle(Posição1, Dimensão)
        Dim objectoRect2 As Rectangle = New Rectangle(Posição2, Dimensão2)

        Dim MemPautaPosXnaMem As Integer
        ' Maps X to a memory slot at 20 pixels per slot after a 40-pixel margin. X = 440 gives 20.
        ' CInt rounds halves to even, so X = 50 gives 0.5, which rounds to 0.
        MemPautaPosXnaMem = CInt((CoordenadaXSup - 40) / 20)
        Dim EsppXQunotas As Integer = EspassamentoEntreNotas * MemMáxima        '200
        ' Math.Floor returns a Double that is stored as an Integer page count. If the product
        ' above is 200, X = 440 gives page 2.
        Dim qtPosPautaAtual As Integer = Math.Floor(CoordenadaXSup / EsppXQunotas) 'Obtem a atual pauta e divide Memáxima(200) para obter qt(album) actual x200  
        ' The offset of X within its page. With 200 per page, X = 440 leaves 40, which later
        ' becomes slot CInt(40 / 20) = 2.
        Dim SubParaObterSupPosPauta As Integer = CoordenadaXSup - (EsppXQunotas * qtPosPautaAtual) 'Exemplo: Se Coordenada for 440 "CoordenadaXSup-(200*2)=40     

        ' The current background is copied, so each note is drawn on top of all earlier ones.
        ' Using disposes only the Graphics, and the bitmap lives on as the new background and
        ' memory entry.
        Dim bmpPauta As Bitmap = New Bitmap(PautaPictureBox.BackgroundImage), grafPauta As Graphics = Graphics.FromImage(bmpPauta)  'Inicio do objecto grafico desta função
        Using grafPauta
            ' The empty Catch swallows any drawing or array-index error. The background and memory
            ' slot may then stay unchanged, but the scrolling below still runs.
            Try
                With grafPauta
                    .SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                    .CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

                    If AcidSustenido = True And AcidBemol = False Then
                        .DrawIcon(My.Resources._000wSSSus, objectoRect2)
                        .DrawIcon(My.Resources._001nCSSemiBreve, objectoRect)
                        AcidSustenido = False
                    End If
                    If AcidBemol = True And AcidSustenido = False Then
                        grafPauta.DrawIcon(My.Resources._000wSSBem, objectoRect2)
                        grafPauta.DrawIcon(My.Resources._001nCSSemiBreve, objectoRect)
                        AcidBemol = False
                    End If
                    If AcidSustenido = False And AcidBemol = False Then
                        grafPauta.DrawIcon(My.Resources._001nCSSemiBreve, objectoRect)
                    End If
                    ' Shows X + 20 and the top edge of the note icon as "XxY" text.
                    LabelInfo2.Text = CStr(CoordenadaXSup + 20) & "X" & CStr(CoordenadaY1 - (alturaSemibreve / 2))
                    ' Because the next call copies BackgroundImage, this assignment is what makes
                    ' notes accumulate.
                    PautaPictureBox.BackgroundImage = bmpPauta

                    ' Slots past MemMáxima - 1 are replaced by the slot within the current page,
                    ' which keeps the index inside the array. MemPauta records which slot was
                    ' written.
                    If MemPautaPosXnaMem > MemMáxima - 1 Then                   'Define o valor de index de Memória(arrays BitmapMemPauta()(5))
                        ' For X = 440 with 200 pixels per page this writes slot 2, overwriting
                        ' whatever an earlier page stored there.
                        BitmapMemPautaSup(CInt(SubParaObterSupPosPauta / 20)) = bmpPauta            'porque Capacidade dos arrays é de 5 unidades
                        MemPauta = CInt(SubParaObterSupPosPauta / 20)
                    Else
                        BitmapMemPautaSup(MemPautaPosXnaMem) = bmpPauta
                        MemPauta = MemPautaPosXnaMem
                    End If
                End With
            Catch ex As Exception
            End Try
        End Using

        'Controlo de Pauta
        If CoordenadaXSup > 500 Then FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXSup - 200, FlLayPanel.HorizontalScroll.Maximum)
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        ' At or past the scroll maximum the user is asked to restart. OK rebuilds an empty staff
        ' through ReconstruçãoDaPautaVazia, and Cancel leaves the staff as it is.
        If CoordenadaXSup >= FlLayPanel.HorizontalScroll.Maximum Then
            Dim VariaEsc As MsgBoxResult
            ' The title warns that confirming erases the staff.
            VariaEsc = (MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.OkCancel, "SE RESPONDER SIM VAI APAGAR A PAUTA"))
            If VariaEsc = MsgBoxResult.Ok Then
                ReconstruçãoDaPautaVazia()

            End If
        End If
    End Sub                                                                       'PosY3, define a nota Y pelo Index+1
    ''' <summary>
    ''' Lower-staff counterpart of the routine above; both lookup functions call it. It writes
    ''' BitmapMemPautaInf instead and uses its own X for every scroll check. Its end-of-staff prompt
    ''' also shows a question icon.
    ''' </summary>
    Public Sub ColocaçãoEmPautaWithPictureBoxPInf(ByVal CoordenadaXInf As Integer,
                          ByVal CoordenadaY2 As Integer,
                          ByVal AcidSustenido As Boolean,
                          ByVal AcidBemol As Boolean)

        Dim alturaSemibreve As Integer = My.Resources._001nCSSemiBreve.Height
        Dim alturaSustenido As Integer = My.Resources._000wSSSus.Height

        Dim Posição1 As Point = New Point(CoordenadaXInf + EspassamentoEntreNotas, CoordenadaY2 - (alturaSemibreve / 2))
        Dim Posição2 As Point = New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CoordenadaY2 - (alturaSustenido / 2))
        Dim Dimensão As Size = New Size(24, 32)
        Dim Dimensão2 As Size = New Size(20, 20)
        Dim objectoRect As Rectangle = New Rectangle(Posição1, Dimensão)
        Dim objectoRect2 As Rectangle = New Rectangle(Posição2, Dimensão2)

        Dim MemPautaPosXnaMem As Integer
        ' The same slot mapping as the upper staff: X = 440 gives (440 - 40) / 20 = 20.
        MemPautaPosXnaMem = CInt((CoordenadaXInf - 40) / 20)
        Dim EsppXQunotas As Integer = EspassamentoEntreNotas * MemMáxima           '200
        Dim qtPosPautaAtual As Integer = Math.Floor(CoordenadaXInf / EsppXQunotas) 'Obtem a atual pauta e divide Memáxima(200) para obter qt(album) actual x200  
        ' X = 440 with 200 pixels per page gives an offset of 40, so slot 2 is used once slot 20
        ' is out of range.
        Dim SubParaObterSupPosPauta As Integer = CoordenadaXInf - (EsppXQunotas * qtPosPautaAtual) 'Exemplo: Se CoordenadaNotas for 440 "CoordenadaXInf-(200*2)=40   

        Dim bmpPauta As Bitmap = New Bitmap(PautaPictureBox.BackgroundImage), grafPauta As Graphics = Graphics.FromImage(bmpPauta)
        Using grafPauta
            Try
                With grafPauta
                    .SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                    .CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                    If AcidSustenido = True And AcidBemol = False Then
                        .DrawIcon(My.Resources._000wSSSus, objectoRect2)
                        .DrawIcon(My.Resources._001nCSSemiBreve, objectoRect)
                        AcidSustenido = False
                    End If
                    If AcidBemol = True And AcidSustenido = False Then
                        .DrawIcon(My.Resources._000wSSBem, objectoRect2)
                        .DrawIcon(My.Resources._001nCSSemiBreve, objectoRect)
                        AcidBemol = False
                    End If
                    If AcidSustenido = False And AcidBemol = False Then
                        .DrawIcon(My.Resources._001nCSSemiBreve, objectoRect)
                    End If
                    LabelInfo2.Text = CStr(CoordenadaXInf + 20) & "X" & CStr(CoordenadaY2 - (alturaSemibreve / 2))
                    PautaPictureBox.BackgroundImage = bmpPauta

                    If MemPautaPosXnaMem > MemMáxima - 1 Then                      'Define o valor de index de Memória(arrays BitmapMemPauta()(5))
                        ' Upper and lower staves keep separate arrays but share MemPauta, so it
                        ' holds the slot of whichever staff drew last.
                        BitmapMemPautaInf(CInt(SubParaObterSupPosPauta / 20)) = bmpPauta 'porque Capacidade dos arrays é de 5 unidades
                        MemPauta = CInt(SubParaObterSupPosPauta / 20)
                    Else
                        BitmapMemPautaInf(MemPautaPosXnaMem) = bmpPauta
                        MemPauta = MemPautaPosXnaMem
                    End If
                End With
            Catch ex As Exception
            End Try
        End Using

        'Controlo de Pauta
        If CoordenadaXInf > 500 Then FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXInf - 200, FlLayPanel.HorizontalScroll.Maximum)
        ' A note left of the visible area scrolls the panel back so it shows at the left edge.
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        ' The rebuild only happens on OK, so a cancelled prompt reappears on the next note placed
        ' at or past the maximum.
        If CoordenadaXInf >= FlLayPanel.HorizontalScroll.Maximum Then
            Dim VariaEsc As MsgBoxResult
            VariaEsc = (MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "SE RESPONDER SIM VAI APAGAR A PAUTA"))
            If VariaEsc = MsgBoxResult.Ok Then
                ReconstruçãoDaPautaVazia()

            End If
        End If
    End Sub

#End Region

#Region "Instrument1ComboBox"                                  '#############################################################################################
    ''' <summary>
    ''' Builds the scrolling instrument panel, fills it with one label per program name and hooks
    ''' every label to one MouseDown handler. lblInstruments must already be an array of at least
    ''' 128 slots, because the names are written to indices 0 to 127.
    ''' </summary>
    Public Sub CreatePanelInstruments()
        FlLayPanel = New FlowLayoutPanel
        'Painel com a lista de instrumentos
        With FlLayPanel
            ' With TopDown flow, labels wrap into new columns, so the list scrolls horizontally
            ' while the vertical bar is hidden.
            .AutoScroll = True
            .VerticalScroll.Visible = False
            .BorderStyle = BorderStyle.FixedSingle
            ' The Point is converted to a Size of 808 by 205.
            .Size = (New Point(808, 205))
            .Location = (New Point(5, 50))                     'Local do control na janela
            .FlowDirection = FlowDirection.TopDown
            .BackColor = Color.FromArgb(10, 10, 10)
        End With
        ' The panel is added to the form before the labels, so each label appears inside it as it
        ' is created.
        Me.Controls.Add(FlLayPanel)

        'Criação dos Labels de cada instrumento
        For IndexLbl As Integer = 0 To lblInstruments.Count - 1
            ' Each slot of the existing array receives a fresh Label; nothing here sets its text
            ' yet.
            lblInstruments(IndexLbl) = New Label
            With lblInstruments(IndexLbl)
                .Width = 155
                .Font = New Font("Arial", 8, FontStyle.Bold)
                .ForeColor = Color.FromArgb(120, 120, 120)
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            FlLayPanel.Controls.Add(lblInstruments(IndexLbl))
        Next

        ' Names are in General MIDI program order, so each name's position equals its three-digit
        ' prefix, and that position is later used as the instrument number.
        Dim arrayDeInstru() As String =
       {"000 Acoustic grand piano",
        "001 Bright acoustic piano",
        "002 Electric grand piano",
        "003 Honky-tonk piano",
        "004 Rhodes(piano)",
        "005 Chorused(piano)",
        "006 Harpsichord",
        "007 Clavinet",
        "008 Celesta",
        "009 Glockenspiel",
        "010 Music(box)",
        "011 Vibraphone",
        "012 Marimba",
        "013 Xylophone",
        "014 Tubular(bells)",
        "015 Dulcimer",
        "016 Hammond(organ)",
        "017 Percussive(organ)",
        "018 Rock(organ)",
        "019 Church(organ)",
        "020 Reed(organ)",
        "021 Accordion",
        "022 Harmonica",
        "023 Tango(accordion)",
        "024 Acoustic guitar (nylon)",
        "025 Acoustic(guitar(steel))",
        "026 Electric(guitar(jazz))",
        "027 Electric(guitar(clean))",
        "028 Electric(guitar(muted))",
        "029 Overdriven(guitar)",
        "030 Distortion(guitar)",
        "031 Guitar(harmonics)",
        "032 Acoustic bass",
        "033 Electric bass (finger)",
        "034 Electric bass (pick)",
        "035 Fretless bass",
        "036 Slap bass 1",
        "037 Slap bass 2",
        "038 Synth bass 1",
        "039 Synth bass 2",
        "040 Violin",
        "041 Viola",
        "042 Cello",
        "043 Contrabass",
        "044 Tremolo strings",
        "045 Pizzicato strings",
        "046 Orchestral harp",
        "047 Timpani",
        "048 String ensemble 1",
        "049 String ensemble 2",
        "050 Synth.strings(1)",
        "051 Synth.strings(2)",
        "052 Choir(Aahs)",
        "053 Voice(Oohs)",
        "054 Synth(voice)",
        "055 Orchestra(hit)",
        "056 Trumpet",
        "057 Trombone",
        "058 Tuba",
        "059 Muted(trumpet)",
        "060 French(horn)",
        "061 Brass(section)",
        "062 Synth.brass(1)",
        "063 Synth.brass(2)",
        "064 Soprano sax",
        "065 Alto sax",
        "066 Tenor sax",
        "067 Baritone sax",
        "068 Oboe",
        "069 English horn",
        "070 Bassoon",
        "071 Clarinet",
        "072 Piccolo",
        "073 Flute",
        "074 Recorder",
        "075 Pan flute",
        "076 Bottle blow",
        "077 Shakuhachi",
        "078 Whistle",
        "079 Ocarina",
        "080 Lead 1 (square)",
        "081 Lead 2 (sawtooth)",
        "082 Lead 3 (calliope lead)",
        "083 Lead 4 (chiff lead)",
        "084 Lead 5 (charang)",
        "085 Lead 6 (voice)",
        "086 Lead 7 (fifths)",
        "087 Lead 8 (brass + lead)",
        "088 Pad 1 (new age)",
        "089 Pad 2 (warm)",
        "090 Pad 3 (polysynth)",
        "091 Pad 4 (choir)",
        "092 Pad 5 (bowed)",
        "093 Pad 6 (metallic)",
        "094 Pad 7 (halo)",
        "095 Pad 8 (sweep)",
        "096 FX 1 (rain)",
        "097 FX 2 (soundtrack)",
        "098 FX 3 (crystal)",
        "099 FX 4 (atmosphere)",
        "100 FX 5 (brightness)",
        "101 FX 6 (goblins)",
        "102 FX 7 (echoes)",
        "103 FX 8 (sci-fi)",
        "104 Sitar",
        "105 Banjo",
        "106 Shamisen",
        "107 Koto",
        "108 Kalimba",
        "109 Bagpipe",
        "110 Fiddle",
        "111 Shanai2",
        "112 Tinkle Bell",
        "113 Agogo",
        "114 Steel Drums",
        "115 Woodblock",
        "116 Taiko Drum",
        "117 Melodic Tom",
        "118 Synth Drum2",
        "119 Reverse Cymbal",
        "120 Guitar fret noise",
        "121 Breath noise",
        "122 Seashore",
        "123 Bird tweet",
        "124 Telephone ring",
        "125 Helicopter",
        "126 Applause",
        "127 Gunshot"}

        ' Labels beyond index 127 keep empty text.
        For i = 0 To 127
            lblInstruments(i).Text = arrayDeInstru(i)
        Next

        ' All labels share one handler, which tells them apart by the sender.
        For IndexLbl As Integer = 0 To lblInstruments.Count - 1
            AddHandler lblInstruments(IndexLbl).MouseDown, AddressOf lblInstruments_MouseDown
        Next
    End Sub

    ''' <summary>
    ''' The clicked label's array position is the instrument number, because labels were filled in
    ''' list order. Every label is reset to the unselected colours and only the clicked one is
    ''' highlighted, so one label stays selected at a time.
    ''' </summary>
    Private Sub lblInstruments_MouseDown(sender As Object, e As MouseEventArgs)
        ' The sender is always one of these labels because only they carry this handler, so the
        ' index is never -1 here.
        Dim IndexLblEscolhido As Integer = Array.IndexOf(lblInstruments, sender)
        For i = 0 To lblInstruments.Count - 1
            lblInstruments(i).BackColor = Color.Transparent
            lblInstruments(i).ForeColor = Color.FromArgb(120, 120, 120)
        Next
        ' Runs after the reset loop so the highlight is not cleared again.
        lblInstruments(IndexLblEscolhido).BackColor = Color.FromArgb(150, 150, 150)
        lblInstruments(IndexLblEscolhido).ForeColor = Color.FromArgb(0, 0, 0)
        ' The choice is kept in Instrument1InMemory before ChangeInstrument is called with it.
        Instrument1InMemory = IndexLblEscolhido
        ChangeInstrument(Instrument1InMemory)
    End Sub

    ''' <summary>
    ''' The Or condition is False only when the text equals both strings at once, so it almost
    ''' always runs. Whatever was typed is replaced with StrSoloInstrument, or with the heading when
    ''' that is empty.
    ''' </summary>
    Private Sub SoloComboBoxInstruments_KeyUp(sender As Object, e As EventArgs)
        'Si digitar a primeira letra de um instrumento para a List apresentase no ComboBox apenas um instrumento
        Dim Virgem1 As String = "Solo Instrument List"
        ' Clearing Text and then setting SelectedText writes the kept value into the box in place
        ' of the typed characters.
        If SoloComboBoxInstruments.Text <> Virgem1 Or SoloComboBoxInstruments.Text <> StrSoloInstrument Then
            If StrSoloInstrument <> "" Then
                ' Clearing first ensures SelectedText replaces the whole box instead of inserting
                ' at the caret.
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = StrSoloInstrument
            Else
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = Virgem1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Repeats the KeyUp logic at key press, so the text is restored both when a key goes down and
    ''' when it comes up.
    ''' </summary>
    Private Sub SoloComboBoxInstruments_KeyPress(sender As Object, e As EventArgs)
        'Si digitar a primeira letra de um instrumento para a List apresentase no ComboBox apenas um instrumento
        Dim Virgem1 As String = "Solo Instrument List"
        If SoloComboBoxInstruments.Text <> Virgem1 Or SoloComboBoxInstruments.Text <> StrSoloInstrument Then
            If StrSoloInstrument <> "" Then
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = StrSoloInstrument
            Else
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = Virgem1
            End If
        End If
    End Sub


    ''' <summary>
    ''' This field is configured but not created in CreateComboBoxSoloInstruments, so it must hold a
    ''' ComboBox before that method runs; the same holds for LblcomboInfo and LblInstrumInfo.
    ''' </summary>
    Private WithEvents SoloComboBoxInstruments As ComboBox
    ''' <summary>
    ''' Places two hidden info labels and the solo combo box, binds the 128 program names, adds the
    ''' controls to the form and attaches the text and key handlers. Calling it twice attaches each
    ''' handler a second time, so each event would run twice.
    ''' </summary>
    Public Sub CreateComboBoxSoloInstruments()
        'Label Info Sobre Instrumento Escolhido 1
        With LblcomboInfo
            .AutoSize = True
            .Location = (New Point(225 + 30, 555 + 10))       'Local do control na janela
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BorderStyle = BorderStyle.FixedSingle
            .TextAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.FromArgb(10, 10, 10)
            ' Both info labels start hidden.
            .Visible = False
        End With

        'Label Info Sobre Instrumento Escolhido 2
        With LblInstrumInfo
            .AutoSize = True
            .Location = (New Point(250, 555 + 11))       'Local do control na janela
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BorderStyle = BorderStyle.FixedSingle
            .TextAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.FromArgb(10, 10, 10)
            .Visible = False
        End With
        'Carregar items SOLO instrument no ComboBox 1
        Dim arrayDeInstruSolo() As String =
       {"000 Acoustic grand piano",
        "001 Bright acoustic piano",
        "002 Electric grand piano",
        "003 Honky-tonk piano",
        "004 Rhodes(piano)",
        "005 Chorused(piano)",
        "006 Harpsichord",
        "007 Clavinet",
        "008 Celesta",
        "009 Glockenspiel",
        "010 Music(box)",
        "011 Vibraphone",
        "012 Marimba",
        "013 Xylophone",
        "014 Tubular(bells)",
        "015 Dulcimer",
        "016 Hammond(organ)",
        "017 Percussive(organ)",
        "018 Rock(organ)",
        "019 Church(organ)",
        "020 Reed(organ)",
        "021 Accordion",
        "022 Harmonica",
        "023 Tango(accordion)",
        "024 Acoustic guitar (nylon)",
        "025 Acoustic(guitar(steel))",
        "026 Electric(guitar(jazz))",
        "027 Electric(guitar(clean))",
        "028 Electric(guitar(muted))",
        "029 Overdriven(guitar)",
        "030 Distortion(guitar)",
        "031 Guitar(harmonics)",
        "032 Acoustic bass",
        "033 Electric bass (finger)",
        "034 Electric bass (pick)",
        "035 Fretless bass",
        "036 Slap bass 1",
        "037 Slap bass 2",
        "038 Synth bass 1",
        "039 Synth bass 2",
        "040 Violin",
        "041 Viola",
        "042 Cello",
        "043 Contrabass",
        "044 Tremolo strings",
        "045 Pizzicato strings",
        "046 Orchestral harp",
        "047 Timpani",
        "048 String ensemble 1",
        "049 String ensemble 2",
        "050 Synth.strings(1)",
        "051 Synth.strings(2)",
        "052 Choir(Aahs)",
        "053 Voice(Oohs)",
        "054 Synth(voice)",
        "055 Orchestra(hit)",
        "056 Trumpet",
        "057 Trombone",
        "058 Tuba",
        "059 Muted(trumpet)",
        "060 French(horn)",
        "061 Brass(section)",
        "062 Synth.brass(1)",
        "063 Synth.brass(2)",
        "064 Soprano sax",
        "065 Alto sax",
        "066 Tenor sax",
        "067 Baritone sax",
        "068 Oboe",
        "069 English horn",
        "070 Bassoon",
        "071 Clarinet",
        "072 Piccolo",
        "073 Flute",
        "074 Recorder",
        "075 Pan flute",
        "076 Bottle blow",
        "077 Shakuhachi",
        "078 Whistle",
        "079 Ocarina",
        "080 Lead 1 (square)",
        "081 Lead 2 (sawtooth)",
        "082 Lead 3 (calliope lead)",
        "083 Lead 4 (chiff lead)",
        "084 Lead 5 (charang)",
        "085 Lead 6 (voice)",
        "086 Lead 7 (fifths)",
        "087 Lead 8 (brass + lead)",
        "088 Pad 1 (new age)",
        "089 Pad 2 (warm)",
        "090 Pad 3 (polysynth)",
        "091 Pad 4 (choir)",
        "092 Pad 5 (bowed)",
        "093 Pad 6 (metallic)",
        "094 Pad 7 (halo)",
        "095 Pad 8 (sweep)",
        "096 FX 1 (rain)",
        "097 FX 2 (soundtrack)",
        "098 FX 3 (crystal)",
        "099 FX 4 (atmosphere)",
        "100 FX 5 (brightness)",
        "101 FX 6 (goblins)",
        "102 FX 7 (echoes)",
        "103 FX 8 (sci-fi)",
        "104 Sitar",
        "105 Banjo",
        "106 Shamisen",
        "107 Koto",
        "108 Kalimba",
        "109 Bagpipe",
        "110 Fiddle",
        "111 Shanai2",
        "112 Tinkle Bell",
        "113 Agogo",
        "114 Steel Drums",
        "115 Woodblock",
        "116 Taiko Drum",
        "117 Melodic Tom",
        "118 Synth Drum2",
        "119 Reverse Cymbal",
        "120 Guitar fret noise",
        "121 Breath noise",
        "122 Seashore",
        "123 Bird tweet",
        "124 Telephone ring",
        "125 Helicopter",
        "126 Applause",
        "127 Gunshot"}

        ' BeginUpdate and EndUpdate keep the list from repainting while the data source and layout
        ' change. MaxLength 0 places no limit on typed length.
        With SoloComboBoxInstruments
            .BeginUpdate()                                     'Carrega items no Combo
            .AutoCompleteMode = AutoCompleteMode.None
            .MaxLength = 0
            .MaxDropDownItems = 30
            .CausesValidation = True
            ' Cleared before binding, so no earlier selection carries over to the new item list.
            .SelectedIndex = -1
            .DataSource = arrayDeInstruSolo
            .Size = (New Point(150, 50))
            .Location = (New Point(450, 555 + 10))             'Local do control na janela
            ' The same heading as the placeholder used by the key handlers.
            .Text = "Solo Instrument List"
            ' The Text assignment above comes after DataSource so the box shows the heading
            ' instead of an item name.
            .BackColor = Color.FromArgb(10, 10, 10)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .ItemHeight = 50
            .EndUpdate()
        End With

        'Adição dos LabelsControls à Form
        Me.Controls.Add(LblcomboInfo)
        Me.Controls.Add(LblInstrumInfo)

        'Adição do ComboBoxControl (1 e 2 instrumental) à Form
        Me.Controls.Add(SoloComboBoxInstruments)     ' Comando de Adição do First instrument ComboBox
        ' Handlers are attached only after the combo box is on the form, once per call of this
        ' method.
        AddHandler SoloComboBoxInstruments.TextChanged, AddressOf SoloComboBoxInstruments_TextChanged
        AddHandler SoloComboBoxInstruments.KeyPress, AddressOf SoloComboBoxInstruments_KeyPress
        AddHandler SoloComboBoxInstruments.KeyUp, AddressOf SoloComboBoxInstruments_KeyUp


    End Sub


#End Region

End Class
