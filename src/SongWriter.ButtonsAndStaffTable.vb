' Builds parts of the form at run time: a row of five octave labels, a row of eleven chord labels,
' the staff-position table in the MemóriaPauta grid, and four buttons whose tooltips describe
' erasing and restoring notes on each staff. The label arrays lblOctave and lblChords are filled
' from index 1. Their click handlers leave one label highlighted and store the choice in Octave,
' or in ChordsName and VerifyChordsExist. The table methods turn each note column into a y
' position on the upper and lower staff, using AlturaDaPauta and the two correction offsets.
' ConstruindoMemóriaPautaComSustenidos must run first on an empty grid to create rows 0 to 2, and
' only then can AdicionandoLinhasMemóriaPautaComBemóis append rows 3 to 5.
Partial Public Class SongWriter
    Inherits Form

    ''' <summary>
    ''' Fills lblOctave(1) to lblOctave(5) and leaves slot 0 unassigned, so Array.IndexOf in the
    ''' click handler returns 1 to 5, the same number as the label's caption. Label 1 starts
    ''' highlighted, but Octave itself is not assigned here.
    ''' </summary>
    Public Sub CreateOctaveButtons()
        Dim GridStartingPosition As Point = New Point(60, 565)

        Dim k As Integer = 0 'sets the adjusted location

        For i = 1 To 5
            lblOctave(i) = New Label 'initialize each label


            With lblOctave(i)

                .Text = i
                .Font = New Font("Arial", 10, FontStyle.Bold)
                .Size = New Point(20, 20)
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(GridStartingPosition.X + k,
                                       GridStartingPosition.Y)
                .ForeColor = Color.FromArgb(120, 120, 120)
                .BackColor = Color.FromArgb(20, 20, 20)
                .TextAlign = ContentAlignment.MiddleCenter

                AddHandler .MouseDown, AddressOf lblOctave_MouseDown
                AddHandler .MouseEnter, AddressOf lblOctave_MouseEnter
                AddHandler .MouseLeave, AddressOf lblOctave_MouseLeave

            End With


            ' The 19-pixel step is one less than the 20-pixel width, so neighbouring labels
            ' overlap by one pixel and share a border line; label 5 starts at x = 60 + 4 * 19 =
            ' 136.
            k += 19


            Me.Controls.Add(lblOctave(i))
        Next
        ' The selected look is the pale background with dark text, and the unselected look is the
        ' dark background with grey text; the click handler uses the same two colour pairs.
        lblOctave(1).BackColor = Color.FromArgb(150, 150, 150)
        lblOctave(1).ForeColor = Color.FromArgb(10, 10, 10)

    End Sub

    ''' <summary>
    ''' Shared by all five octave labels. It first resets every label to the unselected colours and
    ''' then highlights the clicked one, so after a click only that label looks selected. The sender
    ''' is always one of the labels this handler was attached to, so IndexOf finds it.
    ''' </summary>
    Private Sub lblOctave_MouseDown(sender As Object, e As MouseEventArgs)
        Dim index As Integer = Array.IndexOf(lblOctave, sender) 'the index of the clicked label

        For i As Integer = 1 To 5
            lblOctave(i).BackColor = Color.FromArgb(20, 20, 20)
            lblOctave(i).ForeColor = Color.FromArgb(120, 120, 120)
        Next

        lblOctave(index).BackColor = Color.FromArgb(150, 150, 150)
        lblOctave(index).ForeColor = Color.FromArgb(10, 10, 10)

        ' Octave receives the label's array index, which matches its caption, 1 to 5.
        Octave = index

    End Sub

    ''' <summary>
    ''' Hover feedback shared by all octave labels; the cursor is set on the form itself, and
    ''' MouseLeave puts back the default.
    ''' </summary>
    Private Sub lblOctave_MouseEnter(sender As Object, e As EventArgs)

        Cursor = Cursors.Hand

    End Sub

    Private Sub lblOctave_MouseLeave(sender As Object, e As EventArgs)

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Creates eleven labels at y = 800, each 60 pixels wide and placed edge to edge: label i
    ''' starts at x = 30 + 60 * (i - 1), so label 11 sits at x = 630. Label i shows NamedChords(i -
    ''' 1), so that array needs entries 0 to 10. Label 1 starts highlighted, but ChordsName and
    ''' VerifyChordsExist are not set here.
    ''' </summary>
    Public Sub CreateChordsButtons()
        Dim GridStartingPosition As Point = New Point(30, 800)

        Dim k As Integer = 0 'sets the adjusted location

        For i = 1 To 11
            lblChords(i) = New Label 'initialize each label

            With lblChords(i)

                .Text = NamedChords(i - 1)
                .Font = New Font("Arial", 8, FontStyle.Bold)
                .Size = New Point(60, 30)
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(GridStartingPosition.X + .Size.Width * (i - 1),
                                       GridStartingPosition.Y)
                .ForeColor = Color.FromArgb(120, 120, 120)
                .BackColor = Color.FromArgb(20, 20, 20)
                .TextAlign = ContentAlignment.MiddleCenter

                AddHandler .MouseDown, AddressOf lblChords_MouseDown
                AddHandler .MouseEnter, AddressOf lblChords_MouseEnter
                AddHandler .MouseLeave, AddressOf lblChords_MouseLeave

            End With

            Me.Controls.Add(lblChords(i))
        Next
        lblChords(1).BackColor = Color.FromArgb(150, 150, 150)
        lblChords(1).ForeColor = Color.FromArgb(10, 10, 10)

    End Sub

    ''' <summary>
    ''' Uses the same single-selection highlighting as the octave labels, but keeps the selection as
    ''' the label's caption text rather than its index.
    ''' </summary>
    Private Sub lblChords_MouseDown(sender As Object, e As MouseEventArgs)
        Dim index As Integer = Array.IndexOf(lblChords, sender) 'the index of the clicked label

        For i As Integer = 1 To 11
            lblChords(i).BackColor = Color.FromArgb(20, 20, 20)
            lblChords(i).ForeColor = Color.FromArgb(120, 120, 120)
        Next

        lblChords(index).BackColor = Color.FromArgb(150, 150, 150)
        lblChords(index).ForeColor = Color.FromArgb(10, 10, 10)
        ' ChordsName copies the caption, so its possible values are exactly the NamedChords
        ' entries shown on the labels.
        ChordsName = lblChords(index).Text


        ' VerifyChordsExist is False only for an empty caption or the exact text "Chors =0"; any
        ' other caption sets it to True.
        If ChordsName <> "" And ChordsName <> "Chors =0" Then
            VerifyChordsExist = True
        Else
            VerifyChordsExist = False

        End If
    End Sub

    Private Sub lblChords_MouseEnter(sender As Object, e As EventArgs)

        Cursor = Cursors.Hand

    End Sub

    Private Sub lblChords_MouseLeave(sender As Object, e As EventArgs)

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the first three rows of MemóriaPauta for the sharp spelling: row 0 numbers the
    ''' columns, row 1 holds the upper-staff y of each note column and row 2 the lower-staff y.
    ''' OrdemDasNotasComSustenidos must have at least ColCount entries, because each one names a
    ''' grid column and is parsed for its octave digit.
    ''' </summary>
    Public Sub ConstruindoMemóriaPautaComSustenidos()

        ' Any run-time error, such as an index past the end of the name array or a value too large
        ' for Int16, jumps to ERR1, which shows a message box and leaves the grid as far as it
        ' got.
        On Error GoTo ERR1

        For i = 0 To ColCount - 1
            MemóriaPauta.Columns(i).Name = OrdemDasNotasComSustenidos(i)
        Next

        Dim MemóriaPautaPianoSupC(0 To ColCount - 1) As String  'inicialização da memória das posições y da pauta
        ' Element 0 of each array becomes the row label, and elements 1 onward hold the y values
        ' as text, one per grid column.
        Dim MemóriaPautaPianoInfC(0 To ColCount - 1) As String

        ' With AlturaDaPauta = 300, EspaçoEntreLinhas = 10, TerçoDaPauta = 100 and BaseDaPautaSup =
        ' 200 - 20 = 180. The / results are rounded back to Integer. In RSolBaixo, \ binds tighter
        ' than +, so RSolBaixo = 300 + 10 \ 2 = 305.
        Dim EspaçoEntreLinhas As Integer = AlturaDaPauta / 30
        Dim TerçoDaPauta As Integer = AlturaDaPauta / 3
        Dim BaseDaPautaSup As Integer = (2 * AlturaDaPauta / 3) - 2 * EspaçoEntreLinhas
        Dim RSolBaixo As Integer = AlturaDaPauta + 1 * EspaçoEntreLinhas \ 2

        ' This one array serves both staffs: the lower-staff loop below overwrites it element by
        ' element.
        Dim VetorDeYnotasPSupC(0 To ColCount - 1) As Int16   ' inicial de todos os y-s
        Dim MsgBoxTextSup As String = Nothing
        Dim MsgBoxTextInf As String = Nothing

        Dim Oitava As Integer
        Dim Num As Int16
        Dim Escala As Int16
        For i As Integer = 1 To ColCount - 1

            Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)

            Dim OctaveChar As String
            ' The octave digit's position depends on the name's prefix: normally the 4th
            ' character, the 5th after a leading # or for a name starting with SOL, and the 6th
            ' for #SOL. Later checks override earlier ones.
            OctaveChar = Mid(OrdemDasNotasComSustenidos(i), 4, 1)
            If Mid(OrdemDasNotasComSustenidos(i), 1, 1) = "#" Then
                OctaveChar = Mid(OrdemDasNotasComSustenidos(i), 5, 1)
            End If
            If Mid(OrdemDasNotasComSustenidos(i), 1, 3) = "SOL" Then
                OctaveChar = Mid(OrdemDasNotasComSustenidos(i), 5, 1)
            End If
            If Mid(OrdemDasNotasComSustenidos(i), 1, 4) = "#SOL" Then
                OctaveChar = Mid(OrdemDasNotasComSustenidos(i), 6, 1)
            End If

            ' Val returns a number even for an empty or non-digit character, giving 0, so Oitava
            ' becomes -1 in that case; a digit d gives Oitava = d - 1.
            If IsNumeric(Val(OctaveChar)) Then
                Dim OctaveNummb As Integer = Val(OctaveChar)
                Oitava = OctaveNummb - 1
            End If


            ' Each octave spans 12 columns starting at 1 + 12 * Oitava. The checks fold those 12
            ' positions onto 7 staff heights, Num = step + 7 * Oitava. Positions 1-2, 3-4, 5, 6-7,
            ' 8-9, 10-11 and 12 give steps 1 to 7, so each sharp column shares the height of the
            ' column before it. If a column's index does not agree with its octave digit, no case
            ' matches and the element keeps its previous value, which is 0 on this pass.
            If i = 1 + 12 * Oitava Or i = 2 + 12 * Oitava Then
                Num = 1 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                ' Each height step is EspaçoEntreLinhas / 2 pixels, and y shrinks as Num grows, so
                ' higher columns sit higher on screen. For example, with EspaçoEntreLinhas = 10,
                ' column 15 with octave digit 2 gives Oitava = 1, Num = 9, Escala = 40 and y = 180 -
                ' 40 - CorrecçãoYPautaS.
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            If i = 3 + 12 * Oitava Or i = 4 + 12 * Oitava Then
                Num = 2 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            ' Positions 5 and 12 are the only single-column steps in the sharp layout, so they
            ' have no partner column.
            If i = 5 + 12 * Oitava Then
                Num = 3 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            If i = 6 + 12 * Oitava Or i = 7 + 12 * Oitava Then
                Num = 4 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            If i = 8 + 12 * Oitava Or i = 9 + 12 * Oitava Then
                Num = 5 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If


            If i = 10 + 12 * Oitava Or i = 11 + 12 * Oitava Then
                Num = 6 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If

            If i = 12 + 12 * Oitava Then
                Num = 7 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            ' Heights outside 0 to BaseDaPautaSup become -5, a value outside that range.
            If VetorDeYnotasPSupC(i) < 0 Or VetorDeYnotasPSupC(i) > BaseDaPautaSup Then
                VetorDeYnotasPSupC(i) = -5
            End If
            ' The Int16 is stored as its decimal text, so grid cells hold strings such as "-5".
            MemóriaPautaPianoSupC(i) = VetorDeYnotasPSupC(i)
            ' Column 0 of the row gets the label instead of a y value; setting it on every pass
            ' gives the same result as setting it once.
            MemóriaPautaPianoSupC(0) = "Piano Superior-#Y"

            MsgBoxTextSup = MsgBoxTextSup & VetorDeYnotasPSupC(i) & ","
        Next

        Dim Oitava1 As Integer
        Dim Num1 As Int16
        Dim Escala1 As Int16
        ' Uses the same octave parsing and step mapping as above, but measures heights from
        ' RSolBaixo with CorrecçãoYPautaI. With AlturaDaPauta = 300 and a zero correction, column
        ' 15 (Num 9, Escala 40) lands at 305 - 40 = 265, inside the 100 to 300 range.
        For i As Integer = 1 To ColCount - 1

            Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)

            Dim OctaveChar As String
            OctaveChar = Mid(OrdemDasNotasComSustenidos(i), 4, 1)
            If Mid(OrdemDasNotasComSustenidos(i), 1, 1) = "#" Then
                OctaveChar = Mid(OrdemDasNotasComSustenidos(i), 5, 1)
            End If
            If Mid(OrdemDasNotasComSustenidos(i), 1, 3) = "SOL" Then
                OctaveChar = Mid(OrdemDasNotasComSustenidos(i), 5, 1)
            End If
            If Mid(OrdemDasNotasComSustenidos(i), 1, 4) = "#SOL" Then
                OctaveChar = Mid(OrdemDasNotasComSustenidos(i), 6, 1)
            End If
            If IsNumeric(Val(OctaveChar)) Then
                Dim OctaveNummb As Integer = Val(OctaveChar)
                Oitava1 = OctaveNummb - 1
            End If
            ' A column that matches no case here keeps the upper-staff value still stored in
            ' VetorDeYnotasPSupC, and that value then goes through the range check below.
            If i = 1 + 12 * Oitava1 Or i = 2 + 12 * Oitava1 Then
                Num1 = 1 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 3 + 12 * Oitava1 Or i = 4 + 12 * Oitava1 Then
                Num1 = 2 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 5 + 12 * Oitava1 Then
                Num1 = 3 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 6 + 12 * Oitava1 Or i = 7 + 12 * Oitava1 Then
                Num1 = 4 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 8 + 12 * Oitava1 Or i = 9 + 12 * Oitava1 Then
                Num1 = 5 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If

            If i = 10 + 12 * Oitava1 Or i = 11 + 12 * Oitava1 Then
                Num1 = 6 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 12 + 12 * Oitava1 Then
                Num1 = 7 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            ' Heights outside TerçoDaPauta to AlturaDaPauta become RSolBaixo + 5, which lies above
            ' AlturaDaPauta whenever EspaçoEntreLinhas is not negative.
            If VetorDeYnotasPSupC(i) < TerçoDaPauta Or VetorDeYnotasPSupC(i) > AlturaDaPauta Then
                VetorDeYnotasPSupC(i) = RSolBaixo + 5
            End If
            ' These strings become row 2 of the grid.
            MemóriaPautaPianoInfC(i) = VetorDeYnotasPSupC(i)
            MemóriaPautaPianoInfC(0) = "Piano Inferior-#Y"
            MsgBoxTextInf = MsgBoxTextInf & VetorDeYnotasPSupC(i) & ","
        Next

        MsgBoxTextSup = MemóriaPautaPianoSupC(0) & "," & MsgBoxTextSup
        MsgBoxTextInf = MemóriaPautaPianoInfC(0) & "," & MsgBoxTextInf

        With MemóriaPauta
            ' Adds an empty row. Rows(0) below is this new row only if the grid had no rows
            ' before, so this method expects a fresh grid.
            .Rows.Add()
            ' Numbers the columns 0 to ColCount - 1, then replaces cell 0 with the label, so each
            ' column index lines up with the y rows added after it.
            For i = 0 To ColCount - 1
                ' adding row and assigning values to cells
                .Rows(0).Cells(i).Value = i 'inserir o cabeçalho
            Next
            .Rows(0).Cells(0).Value = "Enumeração"
            .AutoSize = True
            Dim HeaderStyles As DataGridViewCellStyle = New DataGridViewCellStyle()
            HeaderStyles.BackColor = Color.Beige
            HeaderStyles.Font = New Font("Verdana", 8, FontStyle.Bold)
            .RowHeadersDefaultCellStyle = HeaderStyles

            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken

            ' Each string array fills one row cell by cell, so array index i lands in column i;
            ' these become rows 1 and 2.
            .Rows.Add(MemóriaPautaPianoSupC)
            .Rows.Add(MemóriaPautaPianoInfC)
        End With

        ' Keeps the normal path from falling through into the error handler.
        Exit Sub
ERR1:
        MsgBox("Detectado Erro na Sub  ConstruindoMemóriaPautaComSustenidos:  " & ErrorToString())

    End Sub

    ''' <summary>
    ''' Appends rows 3 to 5 to the grid built by ConstruindoMemóriaPautaComSustenidos: row 3 holds
    ''' the flat note names from OrdemDasNotasComBemóis, row 4 the upper-staff y and row 5 the
    ''' lower-staff y. It relies on rows 0 to 2 already existing, so that the first row added here
    ''' gets index 3. The column names keep the sharp spelling.
    ''' </summary>
    Public Sub AdicionandoLinhasMemóriaPautaComBemóis()

        On Error GoTo ERR1
        MemóriaPauta.Rows.Add()
        MemóriaPauta.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised

        For i = 0 To ColCount - 1

            ' Item takes the column index first and the row index second, so this loop walks
            ' across row 3, including column 0.
            MemóriaPauta.Item(i, 3).Value = OrdemDasNotasComBemóis(i)

        Next

        Dim MemóriaPautaPianoSupC(0 To ColCount - 1) As String  'inicialização da memória das posições y da pauta
        Dim MemóriaPautaPianoInfC(0 To ColCount - 1) As String

        Dim EspaçoEntreLinhas As Integer = AlturaDaPauta / 30
        Dim TerçoDaPauta As Integer = AlturaDaPauta / 3
        Dim BaseDaPautaSup As Integer = (2 * AlturaDaPauta / 3) - 2 * EspaçoEntreLinhas
        Dim RSolBaixo As Integer = AlturaDaPauta + 1 * EspaçoEntreLinhas \ 2

        Dim VetorDeYnotasPSupC(0 To ColCount - 1) As Int16   ' inicial de todos os y-s
        Dim MsgBoxTextSup As String = Nothing
        Dim MsgBoxTextInf As String = Nothing

        Dim Oitava As Integer
        Dim Num As Int16
        Dim Escala As Int16
        For i As Integer = 1 To ColCount - 1

            Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)

            Dim OctaveChar As String
            ' Octave-digit parsing mirrors the sharp version with b as the prefix: the 5th
            ' character after a leading b or for SOL names, and the 6th for bSOL.
            OctaveChar = Mid(OrdemDasNotasComBemóis(i), 4, 1)
            If Mid(OrdemDasNotasComBemóis(i), 1, 1) = "b" Then
                OctaveChar = Mid(OrdemDasNotasComBemóis(i), 5, 1)
            End If
            If Mid(OrdemDasNotasComBemóis(i), 1, 3) = "SOL" Then
                OctaveChar = Mid(OrdemDasNotasComBemóis(i), 5, 1)
            End If
            If Mid(OrdemDasNotasComBemóis(i), 1, 4) = "bSOL" Then
                OctaveChar = Mid(OrdemDasNotasComBemóis(i), 6, 1)
            End If
            If IsNumeric(Val(OctaveChar)) Then
                Dim OctaveNummb As Integer = Val(OctaveChar)
                Oitava = OctaveNummb - 1
            End If
            ' The flat layout folds the 12 positions differently: 1, 2-3, 4-5, 6, 7-8, 9-10 and
            ' 11-12 give steps 1 to 7, so each flat column shares the height of the column after
            ' it. With EspaçoEntreLinhas = 10 and Oitava = 0, column 2 gets Num 2 and Escala 5
            ' here, while the sharp layout gives it Num 1 and Escala 0.
            If i = 1 + 12 * Oitava Then ' dó
                Num = 1 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            If i = 2 + 12 * Oitava Or i = 3 + 12 * Oitava Then
                Num = 2 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            If i = 4 + 12 * Oitava Or i = 5 + 12 * Oitava Then
                Num = 3 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            If i = 6 + 12 * Oitava Then
                Num = 4 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If

            If i = 7 + 12 * Oitava Or i = 8 + 12 * Oitava Then

                Num = 5 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS

            End If
            If i = 9 + 12 * Oitava Or i = 10 + 12 * Oitava Then
                Num = 6 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            If i = 11 + 12 * Oitava Or i = 12 + 12 * Oitava Then
                Num = 7 + 7 * Oitava
                Escala = 1 * EspaçoEntreLinhas / 2 * (Num - 1)
                VetorDeYnotasPSupC(i) = BaseDaPautaSup - Escala - CorrecçãoYPautaS
            End If
            ' Same out-of-range marker as the sharp rows: anything below 0 or above BaseDaPautaSup
            ' becomes -5.
            If VetorDeYnotasPSupC(i) < 0 Or VetorDeYnotasPSupC(i) > BaseDaPautaSup Then
                VetorDeYnotasPSupC(i) = -5
            End If
            MemóriaPautaPianoSupC(i) = VetorDeYnotasPSupC(i)
            MemóriaPautaPianoSupC(0) = "Piano Superior-bY"
            MsgBoxTextSup = MsgBoxTextSup & VetorDeYnotasPSupC(i) & ","

        Next

        Dim Oitava1 As Integer
        Dim Num1 As Int16
        Dim Escala1 As Int16
        ' Lower-staff flat heights reuse VetorDeYnotasPSupC again, so an unmatched column keeps
        ' its upper-staff value when it reaches the range check.
        For i As Integer = 1 To ColCount - 1

            Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)

            Dim OctaveChar As String
            OctaveChar = Mid(OrdemDasNotasComBemóis(i), 4, 1)
            If Mid(OrdemDasNotasComBemóis(i), 1, 1) = "b" Then
                OctaveChar = Mid(OrdemDasNotasComBemóis(i), 5, 1)
            End If
            If Mid(OrdemDasNotasComBemóis(i), 1, 3) = "SOL" Then
                OctaveChar = Mid(OrdemDasNotasComBemóis(i), 5, 1)
            End If
            If Mid(OrdemDasNotasComBemóis(i), 1, 4) = "bSOL" Then
                OctaveChar = Mid(OrdemDasNotasComBemóis(i), 6, 1)
            End If
            If IsNumeric(Val(OctaveChar)) Then
                Dim OctaveNummb As Integer = Val(OctaveChar)
                Oitava1 = OctaveNummb - 1
            End If
            If i = 1 + 12 * Oitava1 Then
                Num1 = 1 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 2 + 12 * Oitava1 Or i = 3 + 12 * Oitava1 Then
                Num1 = 2 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 4 + 12 * Oitava1 Or i = 5 + 12 * Oitava1 Then
                Num1 = 3 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 6 + 12 * Oitava1 Then
                Num1 = 4 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 7 + 12 * Oitava1 Or i = 8 + 12 * Oitava1 Then
                Num1 = 5 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 9 + 12 * Oitava1 Or i = 10 + 12 * Oitava1 Then
                Num1 = 6 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            If i = 11 + 12 * Oitava1 Or i = 12 + 12 * Oitava1 Then
                Num1 = 7 + 7 * Oitava1
                Escala1 = 1 * EspaçoEntreLinhas / 2 * (Num1 - 1)
                VetorDeYnotasPSupC(i) = RSolBaixo - Escala1 - CorrecçãoYPautaI
            End If
            ' Out-of-range values become RSolBaixo + 5, the same marker as the sharp lower row.
            If VetorDeYnotasPSupC(i) < TerçoDaPauta Or VetorDeYnotasPSupC(i) > AlturaDaPauta Then
                VetorDeYnotasPSupC(i) = RSolBaixo + 5
            End If
            MemóriaPautaPianoInfC(i) = VetorDeYnotasPSupC(i)
            MsgBoxTextInf = MsgBoxTextInf & VetorDeYnotasPSupC(i) & ","
        Next

        ' Here the label is set once after the loop, while the upper row sets its label inside the
        ' loop; both give the same result.
        MemóriaPautaPianoInfC(0) = "Piano Inferior-bY"
        MsgBoxTextSup = MemóriaPautaPianoSupC(0) & "," & MsgBoxTextSup
        MsgBoxTextInf = MemóriaPautaPianoInfC(0) & "," & MsgBoxTextInf

        With MemóriaPauta

            Dim HeaderStyles As DataGridViewCellStyle = New DataGridViewCellStyle()
            HeaderStyles.BackColor = Color.Beige
            HeaderStyles.Font = New Font("Verdana", 8, FontStyle.Bold)
            .RowHeadersDefaultCellStyle = HeaderStyles

            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken
            ' These become rows 4 and 5, lined up column by column with the flat names in row 3.
            .Rows.Add(MemóriaPautaPianoSupC)
            .Rows.Add(MemóriaPautaPianoInfC)
            .AutoSize = True

        End With
        Exit Sub

ERR1:
        MsgBox("Detectado Erro na Sub AdicionandoLinhasMemóriaPautaComBemóis :  " & ErrorToString())
    End Sub

    ''' <summary>
    ''' Adds four 40 by 25 buttons: the left pair at x = 10 and the right pair at x = 760, the
    ''' upper-staff pair at y = 550 and the lower-staff pair at y = 575. Each button is a local
    ''' variable, so after this method they are reachable only through Me.Controls or the sender of
    ''' their handlers.
    ''' </summary>
    Public Sub ComandosParaGerirEscritaNaPauta()

        On Error GoTo ERR1

        ' Each resource image is rescaled to the 40 by 25 button size, so the picture matches the
        ' button face.
        Dim GoOnSupBitmap As Bitmap = New Bitmap(My.Resources.GoOnSup, New Size(40, 25))
        Dim GoBackSupBitmap As Bitmap = New Bitmap(My.Resources.GoBackSup, New Size(40, 25))
        Dim GoOnInfBitmap As Bitmap = New Bitmap(My.Resources.GoOnInf, New Size(40, 25))
        Dim GoBackInfBitmap As Bitmap = New Bitmap(My.Resources.GoBackInf, New Size(40, 25))

        'criar os botões
        Dim GoOnSuP As Button = New Button
        Dim GoBackSuP As Button = New Button
        Dim GoOnInf As Button = New Button
        Dim GoBackInf As Button = New Button
        GoOnSuP.Location = New Point(10, 550)
        GoOnSuP.Size = New Size(40, 25)
        ' The upper-staff pair shows its bitmap through Image, while the lower-staff pair uses
        ' BackgroundImage.
        GoOnSuP.Image = GoOnSupBitmap
        GoOnSuP.Visible = True
        GoOnSuP.Enabled = True
        GoOnSuP.Cursor = Cursors.Hand

        With GoOnSuP
            ' ttip12 to ttip15 each hold the text for one button, so changing a caption means
            ' changing the matching tooltip call.
            ttip12.SetToolTip(GoOnSuP, "Retomar Notas Apagadas - Piano Sup")
            Me.Controls.Add(GoOnSuP)
            AddHandler GoOnSuP.MouseDown, AddressOf GoOnSuP_MouseDown

        End With

        With GoBackSuP
            ttip13.SetToolTip(GoBackSuP, "Apagar Notas  - Piano Sup")
            .Location = New Point(760, 550)
            .Size = New Size(40, 25)
            .Image = GoBackSupBitmap
            .Visible = True
            .Enabled = True
            .Cursor = Cursors.Hand
        End With
        Me.Controls.Add(GoBackSuP)
        AddHandler GoBackSuP.MouseDown, AddressOf GoBackSuP_MouseDown

        With GoOnInf
            .Location = New Point(10, 575)
            .Size = New Size(40, 25)
            .BackgroundImage = GoOnInfBitmap
            .Visible = True
            .Enabled = True
            .Cursor = Cursors.Hand
            ttip14.SetToolTip(GoOnInf, "Retomar Notas Apagadas - Piano Inf")
            Me.Controls.Add(GoOnInf)
            AddHandler GoOnInf.MouseDown, AddressOf GoOnInf_MouseDown
        End With

        With GoBackInf
            .Location = New Point(760, 575)
            .Size = New Size(40, 25)
            .BackgroundImage = GoBackInfBitmap
            .Visible = True
            .Enabled = True
            .Cursor = Cursors.Hand
            ttip15.SetToolTip(GoBackInf, "Apagar Notas  - Piano Inf")
            Me.Controls.Add(GoBackInf)
            AddHandler GoBackInf.MouseDown, AddressOf GoBackInf_MouseDown
        End With

        ' Each button also gets its own MouseHover handler, attached once all four buttons exist.
        AddHandler GoOnSuP.MouseHover, AddressOf GoOnSuP_MouseHover
        AddHandler GoBackSuP.MouseHover, AddressOf GoBackSuP_MouseHover
        AddHandler GoOnInf.MouseHover, AddressOf GoOnInf_MouseHover
        AddHandler GoBackInf.MouseHover, AddressOf GoBackInf_MouseHover

        Exit Sub
ERR1:
        ' On failure the error text is shown, and any buttons added before the error stay on the
        ' form.
        MsgBox("Detectado um erro na  sub ComandosParaGerirEscritaNaPauta ..." & ErrorToString)

    End Sub


End Class
