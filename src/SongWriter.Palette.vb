' Builds the note palette and lets the user drag its symbols onto the staff picture, keeping an
' undo/redo history of drops and stepping through stored upper and lower staff images. A mouse
' press on a palette label stores its position and code in MyIndex and MyCharName and starts a
' bitmap drag. DragEnter and DragOver turn the pointer into staff coordinates and call the
' MemóriaPauta lookup, which leaves the note name, note number and guide Y in shared fields.
' DragDrop reads those fields, snaps and paints the icon into a new background, records the item
' by its code, and saves that background into BitmapMemPautaManual for Undo and Redo. The step
' buttons move MemPauta through BitmapMemPautaSup and BitmapMemPautaInf and shift the X
' coordinates in 20-pixel steps.
Partial Public Class SongWriter
    Inherits System.Windows.Forms.Form
    Private WithEvents GoOnSup As Button
    Private WithEvents GoBackSup As Button
    Private WithEvents GoOnInf As Button

    '    #######   FUNÇÃO PARA SUBIDA DA PAUTA   ####################
    Public Sub GoOnSuP_MouseDown(Sender As Object, e As MouseEventArgs)
        ' The index changes before the range check, so the check tests the target position. A
        ' refused step puts it back.
        MemPauta = MemPauta + 1
        ' The highest index this accepts is MemMáxima - 2, and the lowest is 0. The step also
        ' needs at least one of the two X coordinates to be 40 or more.
        If MemPauta < MemMáxima - 1 And (CoordenadaXSup >= 40 Or CoordenadaXInf >= 40) And MemPauta >= 0 Then
            ' Each X coordinate grows by 20 only while it is at most 7980, so it stops at 8000.
            ' For example, 7980 becomes 8000, and a later step leaves it there while the index
            ' still advances.
            If CoordenadaXSup <= 7980 Then
                CoordenadaXSup = CoordenadaXSup + 20  ' CoordenadaXSup reprsents the X Coordinate of Current Measure in Show
            End If
            If CoordenadaXInf <= 7980 Then
                CoordenadaXInf = CoordenadaXInf + 20
            End If

            ' The upper-staff image stored for the new index becomes the staff background.
            PautaPictureBox.BackgroundImage = BitmapMemPautaSup(MemPauta)
        Else
            MsgBox("Atingiu o limite  superior  da  PAUTA")
            MemPauta = MemPauta - 1
        End If
    End Sub

    '    #######   FUNÇÃO PARA DESCIDA DA PAUTA   ####################
    Public Sub GoBackSuP_MouseDown(Sender As Object, e As MouseEventArgs)
        MemPauta = MemPauta - 1
        ' The lowest accepted index is 0, and the step is allowed only while the upper X
        ' coordinate is at least 40.
        If MemPauta >= 0 And CoordenadaXSup >= 40 Then
            ' Coordinates shrink by 20 only while above 40, so they stop at 40. For example, 60
            ' becomes 40 and a further step leaves 40. Both staffs' coordinates move here, though
            ' only the upper image is shown.
            If CoordenadaXSup > 40 Then
                CoordenadaXSup = CoordenadaXSup - 20  ' CoordenadaXSup reprsents the X Coordinate of Current Measure in Show
            End If
            If CoordenadaXInf > 40 Then
                CoordenadaXInf = CoordenadaXInf - 20
            End If

            PautaPictureBox.BackgroundImage = BitmapMemPautaSup(MemPauta)
        Else
            MsgBox("Atingiu o limite  minimo  da  PAUTA")
            MemPauta = MemPauta + 1
        End If
    End Sub

    ''' <summary>
    ''' This has the same bounds as the upper forward step, but only the lower X coordinate
    ''' advances, and the lower-staff image set is shown.
    ''' </summary>
    Public Sub GoOnInf_MouseDown(Sender As Object, e As MouseEventArgs)
        MemPauta = MemPauta + 1
        If MemPauta < MemMáxima - 1 And (CoordenadaXSup >= 40 Or CoordenadaXInf >= 40) And MemPauta >= 0 Then

            If CoordenadaXInf <= 7980 Then
                CoordenadaXInf = CoordenadaXInf + 20
            End If

            PautaPictureBox.BackgroundImage = BitmapMemPautaInf(MemPauta)
        Else
            MsgBox("Atingiu o limite  superior  da  PAUTA")
            MemPauta = MemPauta - 1
        End If
    End Sub
    ''' <summary>
    ''' This mirrors the upper back step but is gated on the lower X coordinate. It still moves both
    ''' coordinates and shows the lower-staff image for the new index.
    ''' </summary>
    Public Sub GoBackInf_MouseDown(Sender As Object, e As MouseEventArgs) Handles GoBackInf.MouseDown
        MemPauta = MemPauta - 1
        If MemPauta >= 0 And CoordenadaXInf >= 40 Then
            If CoordenadaXSup > 40 Then
                CoordenadaXSup = CoordenadaXSup - 20  ' CoordenadaXSup reprsents the X Coordinate of Current Measure in Show
            End If
            If CoordenadaXInf > 40 Then
                CoordenadaXInf = CoordenadaXInf - 20
            End If

            PautaPictureBox.BackgroundImage = BitmapMemPautaInf(MemPauta)
        Else
            MsgBox("Atingiu o limite  minimo  da  PAUTA")
            MemPauta = MemPauta + 1
        End If
    End Sub
    ''' <summary>
    ''' The hover handlers set the tooltip text on each hover. The forward buttons read as restoring
    ''' erased notes and the back buttons as erasing notes, one pair per staff.
    ''' </summary>
    Private Sub GoOnSuP_MouseHover(Sender As Object, e As EventArgs)
        ttip12.SetToolTip(GoOnSup, "Retomar Notas Apagadas - Piano Sup")
    End Sub
    Private Sub GoBackSuP_MouseHover(Sender As Object, e As EventArgs)
        ttip13.SetToolTip(GoBackSup, "Apagar Notas  - Piano Sup")
    End Sub
    Private Sub GoOnInf_MouseHover(Sender As Object, e As EventArgs)
        ttip14.SetToolTip(GoOnInf, "Retomar Notas Apagadas - Piano Inf")
    End Sub

    Private Sub GoBackInf_MouseHover(Sender As Object, e As EventArgs) Handles GoBackInf.MouseHover
        ttip15.SetToolTip(GoBackInf, "Apagar Notas  - Piano Inf")
    End Sub
    ''' <summary>
    ''' Builds the palette: a bordered top-down flow panel with horizontal scrolling, the Undo, Redo
    ''' and RESET buttons, the hidden note-name label inside the staff picture, and one label per
    ''' palette symbol.
    ''' </summary>
    Private Sub MostroárioMusical()
        Dim NotePanel As New FlowLayoutPanel
        With NotePanel
            .Location = New Point(5, 230)
            .Size = New Size(800, 70)
            .AutoScroll = True
            .FlowDirection = FlowDirection.TopDown
            .VerticalScroll.Visible = False
            .HorizontalScroll.SmallChange = 50
            .HorizontalScroll.LargeChange = 100
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = Color.Beige
            .HorizontalScroll.Maximum = 2000
            .HorizontalScroll.Minimum = 0
            .AllowDrop = True
            .Contains(CharLabel(CharNumber))
        End With

        Me.Controls.Add(NotePanel)

        With ManualClearBtn
            .Text = "Undo"
            .Location = New Point(160, 575)
            .Visible = True
            .Size = New Size(40, 20)
            .Font = New Font("Arial", 6, FontStyle.Bold)
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.CadetBlue
            .ForeColor = Color.DarkBlue
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
        End With
        Me.Controls.Add(ManualClearBtn)

        With ManualRedrawBtn
            .Text = "Redo"
            .Location = New Point(200, 575)
            .Visible = True
            .Size = New Size(40, 20)
            .Font = New Font("Arial", 6, FontStyle.Bold)
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.Cyan
            .ForeColor = Color.DarkGreen
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
        End With
        Me.Controls.Add(ManualRedrawBtn)

        With ManualReset
            .Text = "RESET"
            .Location = New Point(180, 555)
            .Visible = True
            .Size = New Size(40, 20)
            .Font = New Font("Arial", 6, FontStyle.Bold)
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.RoyalBlue
            .ForeColor = Color.DarkRed
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
        End With
        Me.Controls.Add(ManualReset)

        PautaPictureBox.Controls.Add(InfoNoteLaBel)

        ' The label starts hidden. DragOver shows it beside the pointer and fills its text, and
        ' DragDrop hides it again.
        With InfoNoteLaBel                ' Vai mostrar o nome, e coordY da Nota com que estamos a trabalhar
            .Location = New Point()
            .Visible = False
            .Size = New Size(50, 15)
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .BorderStyle = BorderStyle.None
            .BackColor = Color.Transparent
            .ForeColor = Color.DarkBlue
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()

        End With
        PautaPictureBox.Controls.Add(InfoNoteLaBel)

        ' Each symbol label takes its icon from ObjList and its Name from IconCodeNames. That Name
        ' is the code the drop handler parses: character 5 gives the kind, characters 6–7 are "CS"
        ' or "SS", and from character 8 come a measure number or an accidental type.
        For i = 0 To CharNumber - 1

            CharLabel(i) = New Label

            With CharLabel(i)
                .Location = New Point(10 * (i - 1) + 5, 230)
                .Size = New Size(36, 48)
                .Tag = i
                .Image = ObjList(i).ToBitmap
                .Name = IconCodeNames(i)
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.Fixed3D
                .AutoEllipsis = True
                .Handle.Equals(FlNotePanel)
            End With
            NotePanel.Controls.Add(CharLabel(i))
            ' Every label shares the same handlers, which tell the labels apart only through
            ' MyIndex and MyCharName, both set on mouse down.
            AddHandler CharLabel(i).MouseDown, AddressOf CharLabel_MouseDown
            AddHandler CharLabel(i).MouseCaptureChanged, AddressOf CharLabel_MouseCaptureChanged
            AddHandler CharLabel(i).MouseLeave, AddressOf CharLabel_MouseLeave
            AddHandler CharLabel(i).DragOver, AddressOf CharLabel_DragOver
            AddHandler CharLabel(i).DragEnter, AddressOf CharLabel_DragEnter
            AddHandler CharLabel(i).DragDrop, AddressOf CharLabel_DragDrop
        Next i
    End Sub
    Private Sub CharLabel_MouseDown(Sender As Object, e As MouseEventArgs) Handles FlNotePanel.MouseDown
        Dim Bmp As Bitmap
        ' The pressed label's position in CharLabel and its Name go into shared fields that
        ' DragOver, the lookup and DragDrop read later.
        MyIndex = Array.IndexOf(CharLabel, Sender)
        MyCharName = CharLabel(MyIndex).Name
        ' The drag carries a copy of the icon, not the label's own image.
        Dim bmp1 As Bitmap = New Bitmap(CharLabel(MyIndex).Image)
        Bmp = bmp1.Clone

        IsClicked = True
        ' DoDragDrop blocks until the drag ends, so the copies are disposed only after the drop
        ' handlers have run.
        CharLabel(MyIndex).DoDragDrop(Bmp, DragDropEffects.Copy Or DragDropEffects.Move)
        Bmp.Dispose()
        bmp1.Dispose()
    End Sub

    Private Sub CharLabel_MouseCaptureChanged(Sender As Object, e As EventArgs)
    End Sub
    Private Sub CharLabel_MouseLeave(Sender As Object, e As EventArgs)
        ' Leaving a label clears IsClicked, which DragDrop also clears after a drop.
        IsClicked = False
    End Sub

    Private Sub CharLabel_DragOver(Sender As Object, e As DragEventArgs)
        On Error GoTo L0
        ' Only bitmap data gets an effect; anything else is refused.
        If Not e.Data.GetDataPresent(GetType(Bitmap)) Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Move
        End If

        If e.Effect = DragDropEffects.Move Then

            ' The pointer is turned into staff-picture coordinates at three offsets. The reading
            ' point is 15 pixels right of the pointer, the label spot is 6 pixels above that, and
            ' a start point is 5 left and 16 up.
            Dim InicioNota As Point = PautaPictureBox.PointToClient(New Point(e.X - 5, e.Y - 16))
            Dim NtFim As Point = PautaPictureBox.PointToClient(New Point(e.X + 15, e.Y))
            Dim ntDestino As Point = PautaPictureBox.PointToClient(New Point(e.X + 15, e.Y - 6))
            ' Coordy is the Y that both the note lookup and the colour choice use.
            Coordy = NtFim.Y

            With InfoNoteLaBel
                .Visible = True
                .Location = ntDestino
                ' Only on a multiple of 5 is the name looked up. For example, Coordy 120 turns the
                ' text red and shows the name the lookup left in RetornaNomeDaNota; the lookup's
                ' True/False result is ignored.
                If Coordy Mod 5 = 0 Then
                    .ForeColor = Color.Red
                    ObtençãoDaNotaPelaCoordenada(Coordy, MyCharName)
                    .Text = RetornaNomeDaNota
                Else


                    ' Remainders 1 and 2 turn the text dark blue and keep the last name.
                    ' Remainders 3 and 4 clear RetornaNomeDaNota but leave the label text as it
                    ' was.
                    If Coordy Mod 5 < 3 Then
                        .ForeColor = Color.DarkBlue
                    Else
                        RetornaNomeDaNota = ""
                    End If
                End If
            End With

        End If
        Exit Sub

L0:
        MsgBox("Detectado  Erro na Sub CharLabel_DragOver" & ErrorToString())

    End Sub

    ''' <summary>
    ''' Scans MemóriaPauta columns from 1 and stops at the first whose stored Y equals CoordenadaY.
    ''' It fills RetornaNomeDaNota, NotaFinalNoDrop from row 0, and ColocaçãoGuiadaDaNota from the
    ''' matched Y row. It returns False when nothing matches, when characters 6–7 of the code are
    ''' not "CS", or after an error once the message box closes.
    ''' </summary>
    Private Function ObtençãoDaNotaPelaCoordenada(CoordenadaY As Integer, MyCharName As String) As Boolean    '-> Verifica se o ponteiro, no MouseOver esta a uma distancia minima de uma nota
        On Error GoTo L0
        With MemóriaPauta
            For i = 1 To .ColumnCount - 1                        'First Line Red Note Codes - Line 0   '
                ' Notas SUS
                If Mid(MyCharName, 5, 1) = "#" And Mid(MyCharName, 6, 2) = "CS" Then
                    If CoordenadaY <= 145 Then                   '   =>>    Cordenadas  Pauta  Superior
                        If Val(MemóriaPauta.Rows(1).Cells(i).Value.ToString) = CoordenadaY Then
                            If Mid(MemóriaPauta.Columns(i).Name, 1, 1) = "#" Then
                                RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                                NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                                ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(1).Cells(i).Value.ToString)
                                Return True
                            End If
                        End If
                    End If
                    If CoordenadaY > 145 Then                    '    '   =>>    Cordenadas  Pauta  Inferior
                        If Val(MemóriaPauta.Rows(2).Cells(i).Value.ToString) = CoordenadaY Then
                            If Mid(MemóriaPauta.Columns(i).Name, 1, 1) = "#" Then
                                RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                                NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                                ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(2).Cells(i).Value.ToString)
                                Return True
                            End If
                        End If
                    End If
                End If
                'Notas Bemoles
                If Mid(MyCharName, 5, 1) = "b" And Mid(MyCharName, 6, 2) = "CS" Then
                    If CoordenadaY <= 145 Then                   '   =>>    Cordenadas  Pauta  Superior
                        If Val(MemóriaPauta.Rows(4).Cells(i).Value.ToString) = CoordenadaY Then
                            If Mid(MemóriaPauta.Rows(3).Cells(i).Value.ToString, 1, 1) = "b" Then
                                RetornaNomeDaNota = MemóriaPauta.Rows(3).Cells(i).Value.ToString
                                NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                                ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(4).Cells(i).Value.ToString)
                                Return True
                            End If
                        End If
                    End If

                    If CoordenadaY > 145 Then                    '    '   =>>    Cordenadas  Pauta  Inferior
                        If Val(MemóriaPauta.Rows(5).Cells(i).Value.ToString) = CoordenadaY Then
                            If Mid(MemóriaPauta.Rows(3).Cells(i).Value.ToString, 1, 1) = "b" Then
                                RetornaNomeDaNota = MemóriaPauta.Rows(3).Cells(i).Value.ToString
                                NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                                ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(5).Cells(i).Value.ToString)
                                Return True
                            End If
                        End If
                    End If
                End If
                ' Naturals use the same rows as sharps but accept any column name.
                If Mid(MyCharName, 5, 1) = "n" And Mid(MyCharName, 6, 2) = "CS" Then
                    If CoordenadaY <= 145 Then
                        If Val(MemóriaPauta.Rows(1).Cells(i).Value.ToString) = CoordenadaY Then
                            RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                            NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                            ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(1).Cells(i).Value.ToString)
                            Return True
                        End If
                    End If
                    If CoordenadaY > 145 Then
                        If Val(MemóriaPauta.Rows(2).Cells(i).Value.ToString) = CoordenadaY Then
                            RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                            NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                            ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(2).Cells(i).Value.ToString)
                            Return True
                        End If
                    End If
                End If
            Next
        End With
        ' This is reached when no column matched; the label after it runs only on an error.
        Return False
L0:
        MsgBox("Detectado  Erro na Function ObtençãoDaNotaPelaCoordenada" & ErrorToString())
    End Function

    Private Sub CharLabel_DragEnter(Sender As Object, e As DragEventArgs)
        On Error GoTo L0
        ' Start keeps the entry point in staff coordinates.
        Start = PautaPictureBox.PointToClient(New Point(e.X, e.Y))
        If Not e.Data.GetDataPresent(GetType(Bitmap)) Then
            e.Effect = DragDropEffects.None
        End If

        e.Effect = DragDropEffects.Move
        ' Move is preferred when the source allows it, otherwise Copy. Either way DragOver runs at
        ' once, so the note label appears on entry.
        If (e.AllowedEffect And DragDropEffects.Move) <> 0 Then
            e.Effect = DragDropEffects.Move
            CharLabel_DragOver(Sender, e)
        ElseIf (e.AllowedEffect And DragDropEffects.Copy) <> 0 Then
            e.Effect = DragDropEffects.Copy
            CharLabel_DragOver(Sender, e)
        End If
        Exit Sub
L0:
        MsgBox("Erro Detectado na  Sub CharLabel_DragEnter..." & ErrorToString(), MsgBoxStyle.OkOnly)
    End Sub
    Private Sub CharLabel_DragDrop(Sender As Object, e As DragEventArgs)
        ' Before the first recorded drop, slot 0 keeps the staff as it was, giving Undo a base to
        ' return to. Each drop then paints into a new bitmap, so the kept one is not altered.
        If IndiceMemPautaManual = 0 Then
            BitmapMemPautaManual(IndiceMemPautaManual) = CType(PautaPictureBox.BackgroundImage, Bitmap)
        End If
        Dim DragDrop_bmp As Bitmap = New Bitmap(PautaPictureBox.BackgroundImage)
        Dim resDrop_gr As Graphics = Graphics.FromImage(DragDrop_bmp)
        ' ScreenGr draws straight on the control so the note shows on screen before the copy
        ' below.
        Dim ScreenGr As Graphics = PautaPictureBox.CreateGraphics
        Dim charDragDropObjtBmp As Bitmap = CType(CharLabel(MyIndex).Image, Bitmap)
        Dim NewCoordNote As Point = PautaPictureBox.PointToClient(New Point(e.X - 5, e.Y))
        ' The drop Y snaps to the nearest multiple of 5: remainders 3 and 4 round up, and 0 to 2
        ' round down, so 123 becomes 125 and 121 becomes 120. Both signs of dif give the same
        ' result. When dif is 0, meaning Y equals ColocaçãoGuiadaDaNota, Y is left as it is.
        Dim resto As Integer = NewCoordNote.Y Mod 5
        Dim dif As Integer = NewCoordNote.Y - ColocaçãoGuiadaDaNota
        If dif > 0 And resto > 2 Then
            NewCoordNote.Y = NewCoordNote.Y + (5 - resto)
        ElseIf dif > 0 And resto <= 2 Then
            NewCoordNote.Y = NewCoordNote.Y - resto
        ElseIf dif < 0 And resto <= 2 Then
            NewCoordNote.Y = NewCoordNote.Y - resto
        ElseIf dif < 0 And resto > 2 Then
            NewCoordNote.Y = NewCoordNote.Y + (5 - resto)
        End If
        ' The icon's top goes 16 pixels above the snapped line, the same offset DragOver uses for
        ' its start point; for example, 125 gives 109.
        NewCoordNote.Y = NewCoordNote.Y - 16
        ' pt is the same spot in screen coordinates, the source area for CopyFromScreen.
        Dim pt As Point = PautaPictureBox.PointToScreen(New Point(NewCoordNote.X, NewCoordNote.Y))
        ' The note name is hidden and its place repainted first, so the copy below does not take
        ' it from the screen.
        InfoNoteLaBel.Visible = False
        Application.DoEvents()

        With ScreenGr
            .DrawImage(charDragDropObjtBmp, NewCoordNote)
            ' This lets the drawn icon reach the screen before it is copied back.
            Application.DoEvents()
            .Clip.Dispose()
        End With

        Try
            ' Copies the screen area under the icon, now holding the drawn note over the staff,
            ' into the new bitmap, which then becomes the background. If the copy throws, the
            ' background stays as it was, and the drop is still recorded below.
            resDrop_gr.CopyFromScreen(pt, NewCoordNote, charDragDropObjtBmp.Size)
            PautaPictureBox.BackgroundImage = DragDrop_bmp

        Catch ex As Exception
        Finally
            resDrop_gr.Dispose()
        End Try
        ScreenGr.Dispose()
        IsClicked = False
        '  Memória  Dos Movimentos

        Select Case Mid(MyCharName, 6, 2)
            Case "CS"
                TemporizaçãoDaNota(NotaFinalNoDrop, MyCharName)
                NumItensAdicionados += 1
                MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewCoordNote, NumItensAdicionados, MyIndex)
            ' "SS" items first sound note 60 at VolumeKey; then character 5 decides: "c" sets
            ' Compasso from characters 8–9, "l" sets the tie option, "w" an accidental and "p" a
            ' pause. Other codes are drawn but not recorded. For these items NotaFinalNoDrop holds
            ' whatever the last matching lookup left, because the lookup matches only "CS" codes.
            Case "SS"
                PlayMusicalNote(60, VolumeKey, 2)
                Select Case Mid(MyCharName, 5, 1)
                    Case "c"
                        Compasso = CInt(Mid(MyCharName, 8, 2))
                        NumItensAdicionados += 1
                        MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewCoordNote, NumItensAdicionados, MyIndex)
                End Select
                Select Case Mid(MyCharName, 5, 1)
                    Case "l"
                        OpçãoLigação = True
                        NumItensAdicionados += 1
                        MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewCoordNote, NumItensAdicionados, MyIndex)
                    Case "w"
                        ' An accidental dropped at or left of EspaçoAcidentes becomes permanent
                        ' and can only be a flat or a sharp. To the right of it, the accidental is
                        ' isolated and can also be a natural ("Beq").
                        Select Case NewCoordNote.X
                            Case Is <= EspaçoAcidentes
                                If Mid(MyCharName, 8, 3) = "Bem" Then
                                    AcidentePermanente = "Bemól"
                                End If
                                If Mid(MyCharName, 8, 3) = "Sus" Then
                                    AcidentePermanente = "Sustenido"
                                End If
                                NumItensAdicionados += 1
                                MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewCoordNote, NumItensAdicionados, MyIndex)

                            Case Is > EspaçoAcidentes
                                If Mid(MyCharName, 8, 3) = "Bem" Then
                                    AcidenteIsolado = "Bemól"
                                End If
                                If Mid(MyCharName, 8, 3) = "Sus" Then
                                    AcidenteIsolado = "Sustenido"
                                End If
                                If Mid(MyCharName, 8, 3) = "Beq" Then
                                    AcidenteIsolado = "Bequadro"
                                End If
                                NumItensAdicionados += 1

                                MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewCoordNote, NumItensAdicionados, MyIndex)
                        End Select
                    Case "p"
                        TemporizaçãoDaPausa(NotaFinalNoDrop, MyCharName)
                        NumItensAdicionados += 1
                        MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewCoordNote, NumItensAdicionados, MyIndex)

                End Select

        End Select
        ' The history index grows only up to MemMaxManual. Once it is there, a drop is drawn but
        ' not kept in the history.
        If IndiceMemPautaManual >= 0 And IndiceMemPautaManual <= MemMaxManual - 1 Then
            IndiceMemPautaManual += 1
            SubMemPautaManual(IndiceMemPautaManual)
        End If
    End Sub
    ''' <summary>
    ''' Stores the current background in the given slot; DragDrop passes values from 1 up to
    ''' MemMaxManual.
    ''' </summary>
    Private Sub SubMemPautaManual(ByVal IndiceMemPautaManual As Integer)
        On Error GoTo L0
        ' This subroutine intersepts the draging movement every time one is done.....
        If IndiceMemPautaManual <= MemMaxManual Then
            BitmapMemPautaManual(IndiceMemPautaManual) = CType(PautaPictureBox.BackgroundImage, Bitmap)
            ' A new drop ends what Redo could bring back.
            If IndiceMemPautaManual < MemMaxManual Then BitmapMemPautaManual(IndiceMemPautaManual + 1) = Nothing
        ElseIf IndiceMemPautaManual > MemMaxManual Then
            IndiceMemPautaManual = 0
        End If
        ' We can have maximum of 10 imageas in memory
        Exit Sub
L0:
        MsgBox("Erro Detectado na  Sub SubMemPautaManual..." & ErrorToString())

    End Sub
    Private Sub ManualClearBtn_MouseClick(Sender As Object, e As EventArgs) Handles ManualClearBtn.MouseClick
        On Error GoTo L0
        ' Undo steps back one slot and shows it, leaving later slots in place so Redo can bring
        ' them back. At index 0 nothing happens and no message shows.
        If IndiceMemPautaManual > 0 Then
            IndiceMemPautaManual -= 1
            PautaPictureBox.BackgroundImage = BitmapMemPautaManual(IndiceMemPautaManual)
        ElseIf IndiceMemPautaManual < 0 Then
            MsgBox("Não Tem mais nada  em  memória...")
        End If
        Exit Sub
L0:
        MsgBox("Erro Detectado na  Sub ManualClearBtn_MouseClick..." & ErrorToString())

    End Sub

    Private Sub ManualRedrawBtn_MouseClick(Sender As Object, e As EventArgs) Handles ManualRedrawBtn.MouseClick
        On Error GoTo L0
        ' Redo accepts index 9 and moves to slot 10, the last one. Without a kept image after
        ' the one shown, nothing happens.
        If IndiceMemPautaManual <= MemMaxManual - 1 AndAlso BitmapMemPautaManual(IndiceMemPautaManual + 1) IsNot Nothing Then ' Ten images of memory
            IndiceMemPautaManual += 1
            PautaPictureBox.BackgroundImage = BitmapMemPautaManual(IndiceMemPautaManual)
        ElseIf IndiceMemPautaManual > MemMaxManual - 1 Then
            MsgBox("Atingiu o limite da  memória...")
        End If
        Exit Sub
L0:
        MsgBox("Erro Detectado na  Sub ManualRedrawBtn_MouseClick..." & ErrorToString())

    End Sub
    Private Sub ManualReset_MouseClick(Sender As Object, e As EventArgs) Handles ManualReset.MouseClick
        On Error GoTo L0
        ' Asks for confirmation, and only OK rebuilds the empty staff. The undo index and the
        ' stored images are not touched here.
        Select Case MsgBox("Se Clicar em OK vai resetar o conteudo da pauta !", MsgBoxStyle.OkCancel, "OK para apagar - Cancel para sair")
            Case MsgBoxResult.Cancel
                Exit Sub
            Case MsgBoxResult.Ok
                ReconstruçãoDaPautaVazia()
            Case Else
        End Select
        Exit Sub
L0:
        MsgBox("Erro Detectado na  Sub ManualReset_MouseClick..." & ErrorToString())
    End Sub
End Class
