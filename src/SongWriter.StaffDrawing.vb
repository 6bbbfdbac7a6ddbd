' Maps piano key indexes to note names using the MemóriaPauta grid, draws the empty grand staff
' into a bitmap, and turns the solo note's name back into a vertical position for placing it. The
' grid works as a lookup table: its column names hold the natural and sharp names, row 3 holds the
' flat names, rows 1 and 4 hold the Y coordinates for those two spellings, and rows 0 and 2 are
' scanned only to find a column whose index matches the key. The shared Acidentes setting
' ("Sustenidos" or "Bemóis") decides which spelling a key receives, and the results go to the
' shared fields NotaSolo, NotaChords and NotaChordsName. ObtençãoCoordenadaYSup reads the NotaSolo
' field, so a key must be designated before its position is looked up. The three staff-drawing
' methods build the same 30-line layout and each resets the shared CoordenadaXSup and
' CoordenadaXInf to 20.
Imports System.Media
Imports System.Drawing.Imaging

Partial Public Class SongWriter
    Inherits Form

#Region "Event Listeners"

    'Events para tratamento de Notas Individuais

    ''
    ''   Function Designação das notas (Sustenidos e Bemois) 
    ''
    Function DesignaçãoDaNotaPianoSup(PautaNoteSup As Byte) As Boolean

        'Method que Verifica a coluna em que é executado o Click
        'e associa depois uma nota a uma coluna
        'A nota presente na pauta Solo(Superior)

        ' Verifica os Acidentes 

        On Error GoTo ERR

        ' Returns True after storing in NotaSolo the name of the key whose column index equals
        ' PautaNoteSup. It returns False, leaving NotaSolo unchanged, when Acidentes is neither
        ' spelling or the index is past the last column. Example: with Acidentes = "Bemóis" and
        ' index 3, NotaSolo becomes the text in row 3, column 3.
        Dim Coluna As Integer
        Dim Nota As String
        Dim PautaN As Integer = PautaNoteSup 'Conversão de Byte para Integer

        ' Sustenido (#) para a Pauta Solo (Superior)

        If Acidentes = "Sustenidos" Then


            ' Row 0 is walked only to find the cell whose column index equals the key. Its
            ' contents are never read, so the row's cell count just bounds which indexes are
            ' accepted.
            For Each celula As DataGridViewCell In MemóriaPauta.Rows(0).Cells
                Coluna = celula.ColumnIndex
                If Coluna = PautaN Then
                    ' The sharp spelling is the column's name, the same name
                    ' ObtençãoCoordenadaYSup later matches to read the row 1 Y coordinate.
                    Nota = MemóriaPauta.Columns(Coluna).Name.ToString
                    NotaSolo = Nota
                    Return True
                End If
            Next

        End If

        ' Bemois (b) na  Pauta Solo (Superior)
        If Acidentes = "Bemóis" Then

            For Each celula As DataGridViewCell In MemóriaPauta.Rows(0).Cells
                Coluna = celula.ColumnIndex
                If Coluna = PautaN Then
                    ' The flat spelling is the text stored in row 3 of that column. A cell with no
                    ' value makes ToString fail and sends control to the error handler.
                    Nota = MemóriaPauta.Rows(3).Cells(Coluna).Value.ToString
                    NotaSolo = Nota
                    Return True
                End If
            Next

        End If

        ' Reached when nothing matched or Acidentes holds another value, so the function returns
        ' its default False.
        Exit Function

' On any runtime error the message is shown and the function returns False. NotaSolo is assigned
' only after the lookup succeeds, so it keeps its old value.
ERR:    MsgBox("Detectado Erro na Function Designação da Nota  ....." & ErrorToString(), vbOKOnly)

    End Function

    'Method que Verifica a coluna em que é executado o Click e associa depois uma nota a uma coluna
    'A nota presente no Piano Inferior (Private Sub PianoInf_MouseClick)

    Function DesignaçãoDaNotaPianoInf(PautaNoteSup As Byte) As Boolean

        'Method que Verifica a coluna em que é executado o Click
        'e associa depois uma nota a uma coluna
        'A nota presente no Piano Inferior

        ' Verifica os Acidentes 

        On Error GoTo ERR

        ' Same lookup as DesignaçãoDaNotaPianoSup for a lower-piano key. Here row 2 bounds the
        ' index and the name goes to NotaChords. The parameter keeps the name PautaNoteSup.
        Dim Coluna As Integer
        Dim Nota As String
        Dim PautaN As Integer = PautaNoteSup 'Conversão de Byte para Integer

        ' Sustenido (#) para o Piano Inferior

        If Acidentes = "Sustenidos" Then


            ' Every grid row has one cell per column, so scanning row 2 accepts the same range of
            ' indexes as scanning row 0.
            For Each celula As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                Coluna = celula.ColumnIndex
                If Coluna = PautaN Then
                    Nota = MemóriaPauta.Columns(Coluna).Name.ToString
                    NotaChords = Nota
                    Return True
                End If
            Next

        End If

        ' Bemois (b) para o Piano Inferior
        If Acidentes = "Bemóis" Then

            For Each celula As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                Coluna = celula.ColumnIndex
                If Coluna = PautaN Then
                    ' Flat names again come from row 3, the same row the solo lookup uses.
                    Nota = MemóriaPauta.Rows(3).Cells(Coluna).Value.ToString
                    NotaChords = Nota
                    Return True
                End If
            Next

        End If

        ' No match, or an Acidentes value other than the two spellings, returns False with
        ' NotaChords unchanged.
        Exit Function

' Errors show the message and return False, and NotaChords keeps its previous value.
ERR:    MsgBox("Detectado Erro na Function Designação da Nota  ....." & ErrorToString(), vbOKOnly)

    End Function

    'Method que Verifica a coluna em que é executado o Click  e associa depois 4 notas a uma coluna
    'As notas estão presentes no Piano Inferior e toacdas em Conjunto 

    Function DesignaçãoDaNotaPianoInfChords(PautaNoteChords1 As Byte, PautaNoteChords2 As Byte, PautaNoteChords3 As Byte, PautaNoteChords4 As Byte) As Boolean

        ' Verifica os Acidentes 

        On Error GoTo ERR

        ' Fills NotaChordsName(1) to (4) from four key indexes and shows one message box per
        ' matched key. It returns True whenever Acidentes is one of the two spellings, even when
        ' no index matched. An unmatched index leaves its slot holding whatever name it had
        ' before.
        Dim Coluna As Integer
        Dim Nota As String
        Dim NumNota As Integer
        ' The four key indexes are widened to Integer, at 0 to 3. Their names go to
        ' NotaChordsName at 1 to 4.
        Dim PautaN() As Integer = {PautaNoteChords1, PautaNoteChords2, PautaNoteChords3, PautaNoteChords4} 'Conversão 
        ' Sustenido (#) para Chords (Inferior)

        If Acidentes = "Sustenidos" Then


            For Each celula As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                Coluna = celula.ColumnIndex
                ' Each cell is compared against all four indexes, so the message boxes appear in
                ' column order, not argument order. Keys 12, 5, 9, 0 are reported as 0, 5, 9, 12.
                ' Repeated indexes fill each of their slots with the same name.
                For NumNota = 1 To 4
                    If Coluna = PautaN(NumNota - 1) Then
                        NotaChordsName(NumNota) = MemóriaPauta.Columns(Coluna).Name.ToString
                        MsgBox("Tocou a nota :  " & NotaChordsName(NumNota))
                    End If
                Next
            Next
            ' True comes back after the full scan, no matter how many of the four indexes matched.
            Return True

        End If

        ' Bemois (b) para Chords (Inferior)
        If Acidentes = "Bemóis" Then

            For Each celula As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                Coluna = celula.ColumnIndex
                For NumNota = 1 To 4
                    If Coluna = PautaN(NumNota - 1) Then
                        ' The flat spelling for each matched slot is the row 3 text of that
                        ' column. An empty cell raises an error and goes to the handler.
                        NotaChordsName(NumNota) = MemóriaPauta.Rows(3).Cells(Coluna).Value.ToString
                        MsgBox("Tocou a nota :  " & NotaChordsName(NumNota))
                    End If
                Next
            Next
            Return True

        End If

        ' Only an Acidentes value other than "Sustenidos" or "Bemóis" gets here, returning False.
        Exit Function

' Errors show the message and return False. Slots filled before the error keep their new names.
ERR:    MsgBox("Detectado Erro na Function Designação da Nota  ....." & ErrorToString(), vbOKOnly)

    End Function

#End Region

    'Desenha a pauta vazia (Clave de Sol e Clave de Fá) na PictureBox

    Public Sub CreatePanelPautaWithPictureBox()

        ' Builds the empty grand staff in a new bitmap and makes it the PictureBox background.
        ' ReconstruçãoDaPautaVazia repeats the same drawing step for step, and
        ' ReconstruçãoDaPautaVaziaParaRichText differs only in where the bitmap goes, so any
        ' layout change has to be made in all three.
        Dim PautaBitmap As New Bitmap(ComprimentoDaPauta, AlturaDaPauta)
        PautaBitmap.MakeTransparent()
        Dim G As Graphics = Graphics.FromImage(PautaBitmap)

        With G
            Try
                ' Line spacing is the PictureBox height divided by 30, one step per drawn line,
                ' and CInt rounds it to the nearest integer. Example: a height of 300 gives 10, so
                ' line i sits at y = 10 * i, from 10 to 300. The spacing comes from the
                ' PictureBox, so the lines fill the bitmap only when AlturaDaPauta matches that
                ' height.
                Dim EspaçoSup As Integer = CInt(PautaPictureBox.Height / 6 / 5)
                Dim EspaçoInf As Integer = CInt(PautaPictureBox.Height / 6 / 5)
                Dim X1, X2, Y1, Y2 As Integer
                ' Keeps each line's Y at indexes 1 to 30 so bar lines and clefs can be anchored to
                ' specific staff lines afterwards.
                Dim LinhasY(30) As Integer
                Dim AlturaSol, LarguraSol, AlturaFa, LarguraFa As Integer

                For i = 1 To 30
                    X1 = 15
                    X2 = PautaPictureBox.Width - 15
                    ' A new font is created and disposed on every pass. Its height is used to
                    ' centre the label vertically on the line.
                    Dim Fonte As New Font("Arial", 6, FontStyle.Regular)
                    Dim AlturaFonte As Integer = Fonte.Height

                    If i <= 5 Then
                        Y1 = i * EspaçoSup
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 5 And i <= 10 Then
                        Y1 = i * EspaçoSup
                        Y2 = Y1
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 10 And i <= 15 Then
                        Y1 = i * EspaçoSup
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 15 And i <= 20 Then
                        Y1 = i * EspaçoInf
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 20 And i <= 25 Then
                        Y1 = i * EspaçoInf
                        Y2 = Y1
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 25 And i <= 30 Then
                        Y1 = i * EspaçoInf
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    End If
                    Fonte.Dispose()
                Next

                'Barras de compasso
                For Compasso As Integer = 0 To PautaPictureBox.Width Step 200
                    X1 = 15 + Compasso
                    X2 = X1
                    Y1 = LinhasY(6)
                    Y2 = LinhasY(25)
                    ' The first bar, and a bar whose offset equals the width exactly, is thickened
                    ' by a second line one pixel to the right. A width of 600 thickens offsets 0
                    ' and 600, while a width of 650 thickens only 0.
                    If Compasso = 0 Or Compasso = PautaPictureBox.Width Then
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                        G.DrawLine(Pens.Black, X1 + 1, Y1, X2 + 1, Y2)
                    Else
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                    End If
                Next

                G.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

                ' The icon sizes are read so each clef can be centred on its line rather than hung
                ' from it.
                AlturaSol = My.Resources._000xSSClaveDeSol24x48.Height
                LarguraSol = My.Resources._000xSSClaveDeSol24x48.Width
                AlturaFa = My.Resources._000xSSClaveDeFa.Height
                LarguraFa = My.Resources._000xSSClaveDeFa.Width

                Dim PontoSol As New Point(15, CInt(LinhasY(9) - AlturaSol / 2))
                Dim TamanhoSol As New Size(LarguraSol, AlturaSol)
                Dim RectSol As New Rectangle(PontoSol, TamanhoSol)
                G.DrawIcon(My.Resources._000xSSClaveDeSol24x48, RectSol)

                Dim PontoFa As New Point(15, CInt(LinhasY(22) - AlturaFa / 2))
                Dim TamanhoFa As New Size(LarguraFa, AlturaFa)
                Dim RectFa As New Rectangle(PontoFa, TamanhoFa)
                G.DrawIcon(My.Resources._000xSSClaveDeFa, RectFa)

                ' Resets the shared X positions for upper and lower notes to 20, just right of
                ' where the staff lines start at x = 15.
                CoordenadaXSup = 20
                CoordenadaXInf = 20

                ' The bitmap stays in use as the background image, so only the Graphics object is
                ' released in Finally.
                PautaPictureBox.BackgroundImage = PautaBitmap
            Catch ex As Exception
            Finally
                ' The Catch takes no action, so a drawing failure leaves the previous background
                ' in place. The Graphics object is disposed in either case.
                .Dispose()
            End Try
        End With

        PautaBitmap = CType(PautaPictureBox.BackgroundImage, Bitmap)

    End Sub

    'Reconstrói a pauta vazia na PictureBox

    Private Sub ReconstruçãoDaPautaVazia()

        ' Redraws the same empty staff as CreatePanelPautaWithPictureBox and replaces the
        ' PictureBox background with it. The shared X positions are also reset to 20.
        Dim PautaBitmap As New Bitmap(ComprimentoDaPauta, AlturaDaPauta)
        PautaBitmap.MakeTransparent()
        Dim G As Graphics = Graphics.FromImage(PautaBitmap)

        With G
            Try
                ' Same spacing rule: PictureBox height divided by 30, rounded by CInt.
                Dim EspaçoSup As Integer = CInt(PautaPictureBox.Height / 6 / 5)
                Dim EspaçoInf As Integer = CInt(PautaPictureBox.Height / 6 / 5)
                Dim X1, X2, Y1, Y2 As Integer
                Dim LinhasY(30) As Integer
                Dim AlturaSol, LarguraSol, AlturaFa, LarguraFa As Integer

                For i = 1 To 30
                    X1 = 15
                    X2 = PautaPictureBox.Width - 15
                    Dim Fonte As New Font("Arial", 6, FontStyle.Regular)
                    Dim AlturaFonte As Integer = Fonte.Height

                    If i <= 5 Then
                        Y1 = i * EspaçoSup
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 5 And i <= 10 Then
                        Y1 = i * EspaçoSup
                        Y2 = Y1
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 10 And i <= 15 Then
                        Y1 = i * EspaçoSup
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 15 And i <= 20 Then
                        Y1 = i * EspaçoInf
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 20 And i <= 25 Then
                        Y1 = i * EspaçoInf
                        Y2 = Y1
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 25 And i <= 30 Then
                        Y1 = i * EspaçoInf
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    End If
                    Fonte.Dispose()
                Next

                'Barras de compasso
                For Compasso As Integer = 0 To PautaPictureBox.Width Step 200
                    X1 = 15 + Compasso
                    X2 = X1
                    Y1 = LinhasY(6)
                    Y2 = LinhasY(25)
                    If Compasso = 0 Or Compasso = PautaPictureBox.Width Then
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                        G.DrawLine(Pens.Black, X1 + 1, Y1, X2 + 1, Y2)
                    Else
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                    End If
                Next

                G.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

                AlturaSol = My.Resources._000xSSClaveDeSol24x48.Height
                LarguraSol = My.Resources._000xSSClaveDeSol24x48.Width
                AlturaFa = My.Resources._000xSSClaveDeFa.Height
                LarguraFa = My.Resources._000xSSClaveDeFa.Width

                Dim PontoSol As New Point(15, CInt(LinhasY(9) - AlturaSol / 2))
                Dim TamanhoSol As New Size(LarguraSol, AlturaSol)
                Dim RectSol As New Rectangle(PontoSol, TamanhoSol)
                G.DrawIcon(My.Resources._000xSSClaveDeSol24x48, RectSol)

                Dim PontoFa As New Point(15, CInt(LinhasY(22) - AlturaFa / 2))
                Dim TamanhoFa As New Size(LarguraFa, AlturaFa)
                Dim RectFa As New Rectangle(PontoFa, TamanhoFa)
                G.DrawIcon(My.Resources._000xSSClaveDeFa, RectFa)

                ' The shared note X positions go back to 20 after the redraw.
                CoordenadaXSup = 20
                CoordenadaXInf = 20

                ' The new bitmap replaces the previous background image of the PictureBox.
                PautaPictureBox.BackgroundImage = PautaBitmap
            Catch ex As Exception
            Finally
                .Dispose()
            End Try
        End With

    End Sub

    'Reconstrói a pauta vazia e cola-a na RichTextBox

    Private Sub ReconstruçãoDaPautaVaziaParaRichText()

        ' Draws the same empty staff and inserts it into PautaRichTextBox through the clipboard,
        ' at the text box's current caret or selection. Whatever the clipboard held before is
        ' replaced.
        Dim PautaBitmap As New Bitmap(ComprimentoDaPauta, AlturaDaPauta)
        PautaBitmap.MakeTransparent()
        Dim G As Graphics = Graphics.FromImage(PautaBitmap)

        With G
            Try
                Dim EspaçoSup As Integer = CInt(PautaPictureBox.Height / 6 / 5)
                Dim EspaçoInf As Integer = CInt(PautaPictureBox.Height / 6 / 5)
                Dim X1, X2, Y1, Y2 As Integer
                Dim LinhasY(30) As Integer
                Dim AlturaSol, LarguraSol, AlturaFa, LarguraFa As Integer

                For i = 1 To 30
                    X1 = 15
                    X2 = PautaPictureBox.Width - 15
                    Dim Fonte As New Font("Arial", 6, FontStyle.Regular)
                    Dim AlturaFonte As Integer = Fonte.Height

                    If i <= 5 Then
                        Y1 = i * EspaçoSup
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 5 And i <= 10 Then
                        Y1 = i * EspaçoSup
                        Y2 = Y1
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 10 And i <= 15 Then
                        Y1 = i * EspaçoSup
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 15 And i <= 20 Then
                        Y1 = i * EspaçoInf
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 20 And i <= 25 Then
                        Y1 = i * EspaçoInf
                        Y2 = Y1
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    ElseIf i > 25 And i <= 30 Then
                        Y1 = i * EspaçoInf
                        Y2 = Y1
                        G.DrawLine(Pens.WhiteSmoke, X1, Y1, X2, Y2)
                        G.DrawString(Str(Math.Abs(Val(i - 16))), Fonte, Brushes.Brown, -1, CInt(Y1 - AlturaFonte / 2))
                        LinhasY(i) = Y1
                    End If
                    Fonte.Dispose()
                Next

                'Barras de compasso
                For Compasso As Integer = 0 To PautaPictureBox.Width Step 200
                    X1 = 15 + Compasso
                    X2 = X1
                    Y1 = LinhasY(6)
                    Y2 = LinhasY(25)
                    If Compasso = 0 Or Compasso = PautaPictureBox.Width Then
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                        G.DrawLine(Pens.Black, X1 + 1, Y1, X2 + 1, Y2)
                    Else
                        G.DrawLine(Pens.Black, X1, Y1, X2, Y2)
                    End If
                Next

                G.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

                AlturaSol = My.Resources._000xSSClaveDeSol24x48.Height
                LarguraSol = My.Resources._000xSSClaveDeSol24x48.Width
                AlturaFa = My.Resources._000xSSClaveDeFa.Height
                LarguraFa = My.Resources._000xSSClaveDeFa.Width

                Dim PontoSol As New Point(15, CInt(LinhasY(9) - AlturaSol / 2))
                Dim TamanhoSol As New Size(LarguraSol, AlturaSol)
                Dim RectSol As New Rectangle(PontoSol, TamanhoSol)
                G.DrawIcon(My.Resources._000xSSClaveDeSol24x48, RectSol)

                Dim PontoFa As New Point(15, CInt(LinhasY(22) - AlturaFa / 2))
                Dim TamanhoFa As New Size(LarguraFa, AlturaFa)
                Dim RectFa As New Rectangle(PontoFa, TamanhoFa)
                G.DrawIcon(My.Resources._000xSSClaveDeFa, RectFa)

                ' The X positions are reset here as well, even though the staff goes to the text
                ' box instead of the PictureBox.
                CoordenadaXSup = 20
                CoordenadaXInf = 20

                ' Clipboard.SetImage needs an STA thread, which is the normal state of a Windows
                ' Forms UI thread. A failure in SetImage or Paste falls into the empty Catch and
                ' nothing is inserted.
                Clipboard.SetImage(PautaBitmap)
                PautaRichTextBox.Paste()
            Catch ex As Exception
            Finally
                ' Only the Graphics object is disposed here; the bitmap is left undisposed.
                .Dispose()
            End Try
        End With

    End Sub

    'Obtém a coordenada vertical da nota Solo (Superior) e coloca-a na pauta

    Public Function ObtençãoCoordenadaYSup(NotaSolo As String, CoordenadaXSup As Integer) As Boolean

        ' Turns the name held in the NotaSolo field into a Y coordinate from the grid and stores
        ' it in CoordenadaYSup. It then passes X, Y and the accidental flags to
        ' ColocaçãoEmPautaWithPictureBoxPSup. The NotaSolo parameter is not read, only the field
        ' is, so DesignaçãoDaNotaPianoSup must set it first. The X comes from the CoordenadaXSup
        ' parameter, not the field.
        On Error GoTo ERR

        Dim Nota As String = Me.NotaSolo

        ' Only the first character decides the accidental: a leading "#" marks a sharp, a leading
        ' "b" a flat, and anything else a natural. Both flags are shared fields and are
        ' overwritten on every call, and at most one of them can be True.
        If Mid(Nota, 1, 1) = "#" Then
            AcidSustenido = True
        Else
            AcidSustenido = False
        End If

        If Mid(Nota, 1, 1) = "b" Then
            AcidBemol = True
        Else
            AcidBemol = False
        End If

        Dim NomeNota As String
        Dim Coluna As Integer

        ' Sustenido (#)
        If AcidSustenido And Not AcidBemol Then
            ' Sharp names are matched against column names, the same spelling
            ' DesignaçãoDaNotaPianoSup stores, and the Y comes from row 1 of the matching column.
            For Each Col As DataGridViewColumn In MemóriaPauta.Columns
                NomeNota = Col.Name
                If NomeNota = Nota Then
                    Coluna = Col.Index
                    ' CInt fails on a missing or non-numeric cell, which sends control to the
                    ' error handler and returns False.
                    Dim CoordenadaY As Integer = CInt(MemóriaPauta.Rows(1).Cells(Coluna).Value)
                    CoordenadaYSup = CoordenadaY
                    ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup, CoordenadaY, AcidSustenido, AcidBemol)
                    Return True
                End If
            Next
        End If

        ' Bemol (b)
        If AcidBemol And Not AcidSustenido Then
            ' Flat names are matched against the row 3 text, and their Y is read from row 4. A row
            ' 3 cell with no value makes ToString fail before a match is found.
            For Each Celula As DataGridViewCell In MemóriaPauta.Rows(3).Cells
                NomeNota = Celula.Value.ToString
                If NomeNota = Nota Then
                    Coluna = Celula.ColumnIndex
                    Dim CoordenadaY As Integer = CInt(MemóriaPauta.Rows(4).Cells(Coluna).Value)
                    CoordenadaYSup = CoordenadaY
                    ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup, CoordenadaY, AcidSustenido, AcidBemol)
                    Return True
                End If
            Next
        End If

        ' Nota natural
        If Not AcidBemol And Not AcidSustenido Then
            ' Naturals use the same column-name and row 1 lookup as sharps. Only the flags passed
            ' on differ: both are False here.
            For Each Col As DataGridViewColumn In MemóriaPauta.Columns
                NomeNota = Col.Name
                If NomeNota = Nota Then
                    Coluna = Col.Index
                    Dim CoordenadaY As Integer = CInt(MemóriaPauta.Rows(1).Cells(Coluna).Value)
                    CoordenadaYSup = CoordenadaY
                    ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup, CoordenadaY, AcidSustenido, AcidBemol)
                    Return True
                End If
            Next
        End If

        ' No column matched the name, so nothing is placed and CoordenadaYSup keeps its earlier
        ' value.
        Return False

' Errors show the message and return False. The accidental flags keep the values set at the top of
' the call.
ERR:    MsgBox("Detectado um erro na Function ObtençãoCoordenadaYSup...." & ErrorToString(), vbOKOnly)

    End Function

End Class
