' Draws block chords onto the lower staff image and builds an on-screen piano whose key labels
' play and write chords. CreateChordsKeyBoard fills the lblChordscKey array with white and black
' key labels and wires each one to the mouse and keyboard handlers. A mouse press moves the shared
' CoordenadaXInf column forward and turns the pressed key's array index into a run of twelve
' consecutive indices. When a chord is selected, the handler plays and greys that chord's keys and
' passes them on for placement on the staff; otherwise it places and plays the single note.
' ColocaçãoEmBlocoDosAcordesQuaternários paints four stacked notes in one column, stores the image
' in a wrapping staff memory and scrolls the panel to follow.
Imports System
Imports System.Media
Imports System.Drawing
Imports System.Drawing.Bitmap
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Partial Public Class SongWriter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws four notes in one column at CoordenadaXInf, each centred on its own Y coordinate, with
    ''' an optional sharp or flat icon. It works on a copy of the staff background, puts the result
    ''' back and records it in BitmapMemPautaInf. It then scrolls the panel and, at the end of the
    ''' staff, offers to clear it.
    ''' </summary>
    Public Sub ColocaçãoEmBlocoDosAcordesQuaternários(ByVal CoordenadaXInf As Integer, ByVal CoordenadaYSusChords0 As Integer, ByVal AcidSus0 As Boolean, ByVal AcidBem0 As Boolean, ByVal CoordenadaYSusChords1 As Integer, ByVal AcidSus1 As Boolean, ByVal AcidBem1 As Boolean, ByVal CoordenadaYSusChords2 As Integer, ByVal AcidSus2 As Boolean, ByVal AcidBem2 As Boolean, ByVal CoordenadaYSusChords3 As Integer, ByVal AcidSus3 As Boolean, ByVal AcidBem3 As Boolean)
        ' The icon heights are used only to centre each glyph vertically on its Y coordinate; the
        ' drawing rectangles below have fixed sizes.
        Dim AlturaNota As Integer = My.Resources._001nCSSemiBreve.Height
        Dim AlturaAcidente As Integer = My.Resources._000wSSSus.Height
        ' Every note sits one note spacing to the right of the incoming X, so all four notes share
        ' one column.
        Dim PontoNota0 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords0 - AlturaNota / 2))
        ' Each accidental sits 5 px left of its note's X at the same vertical centre, so it
        ' overlaps the note's left edge slightly.
        Dim PontoAcid0 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords0 - AlturaAcidente / 2))
        Dim PontoNota1 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords1 - AlturaNota / 2))
        Dim PontoAcid1 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords1 - AlturaAcidente / 2))
        Dim PontoNota2 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords2 - AlturaNota / 2))
        Dim PontoAcid2 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords2 - AlturaAcidente / 2))
        Dim PontoNota3 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords3 - AlturaNota / 2))
        Dim PontoAcid3 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords3 - AlturaAcidente / 2))
        Dim TamanhoNota As New Size(24, 32)
        Dim TamanhoAcid As New Size(20, 20)
        Dim RectNota0 As New Rectangle(PontoNota0, TamanhoNota)
        Dim RectAcid0 As New Rectangle(PontoAcid0, TamanhoAcid)
        Dim RectNota1 As New Rectangle(PontoNota1, TamanhoNota)
        Dim RectAcid1 As New Rectangle(PontoAcid1, TamanhoAcid)
        Dim RectNota2 As New Rectangle(PontoNota2, TamanhoNota)
        Dim RectAcid2 As New Rectangle(PontoAcid2, TamanhoAcid)
        Dim RectNota3 As New Rectangle(PontoNota3, TamanhoNota)
        Dim RectAcid3 As New Rectangle(PontoAcid3, TamanhoAcid)
        ' This is the memory slot for this column, one slot per 20 px after a 40 px margin. For
        ' example, X = 100 gives (100 − 40) / 20 = 3. CInt rounds halves to even, so X = 50 gives
        ' 0.5 and lands in slot 0.
        Dim IndiceMem As Integer = CInt((CoordenadaXInf - 40) / 20)
        Dim LarguraMem As Integer = EspassamentoEntreNotas * MemMáxima
        ' NumVoltas counts how many full memory widths X has passed, and Resto is X taken modulo
        ' that width. If the spacing were 20 and MemMáxima 50, the width would be 1000, and X =
        ' 1240 would give 1 pass, Resto 240 and slot 12.
        Dim NumVoltas As Integer = CInt(Math.Floor(CoordenadaXInf / LarguraMem))
        Dim Resto As Integer = CoordenadaXInf - LarguraMem * NumVoltas
        Dim BitmapPauta As New Bitmap(PautaPictureBox.BackgroundImage)
        Dim Grafico As Graphics = Graphics.FromImage(BitmapPauta)
        With Grafico
            Try
                .SmoothingMode = SmoothingMode.HighQuality
                .CompositingQuality = CompositingQuality.HighQuality
                ' For each note, a sharp flag alone draws the sharp icon and a flat flag alone
                ' draws the flat icon, both before the note head. With neither flag set, only the
                ' note head is drawn.
                If AcidSus0 And Not AcidBem0 Then
                    .DrawIcon(My.Resources._000wSSSus, RectAcid0)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota0)
                ElseIf Not AcidSus0 And AcidBem0 Then
                    .DrawIcon(My.Resources._000wSSBem, RectAcid0)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota0)
                ElseIf Not AcidSus0 And Not AcidBem0 Then
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota0)
                End If
                If AcidSus1 And Not AcidBem1 Then
                    .DrawIcon(My.Resources._000wSSSus, RectAcid1)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota1)
                ElseIf Not AcidSus1 And AcidBem1 Then
                    .DrawIcon(My.Resources._000wSSBem, RectAcid1)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota1)
                ElseIf Not AcidSus1 And Not AcidBem1 Then
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota1)
                End If
                If AcidSus2 And Not AcidBem2 Then
                    .DrawIcon(My.Resources._000wSSSus, RectAcid2)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota2)
                ElseIf Not AcidSus2 And AcidBem2 Then
                    .DrawIcon(My.Resources._000wSSBem, RectAcid2)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota2)
                ElseIf Not AcidSus2 And Not AcidBem2 Then
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota2)
                End If
                If AcidSus3 And Not AcidBem3 Then
                    .DrawIcon(My.Resources._000wSSSus, RectAcid3)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota3)
                ElseIf Not AcidSus3 And AcidBem3 Then
                    .DrawIcon(My.Resources._000wSSBem, RectAcid3)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota3)
                ElseIf Not AcidSus3 And Not AcidBem3 Then
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectNota3)
                End If
                ' This line runs only after all four notes have been drawn. If any draw throws,
                ' the empty Catch discards the exception and the picture box keeps its previous
                ' image.
                PautaPictureBox.BackgroundImage = BitmapPauta
                ' Slots up to MemMáxima − 1 are filled directly. Beyond that, the slot wraps to
                ' Resto / 20, and MemPauta tracks the slot just written.
                If Not (IndiceMem > MemMáxima - 1) Then
                    BitmapMemPautaInf(IndiceMem) = BitmapPauta
                    MemPauta = IndiceMem
                Else
                    BitmapMemPautaInf(CInt(Resto / 20)) = BitmapPauta
                    MemPauta = CInt(Resto / 20)
                End If
            Catch ex As Exception
            Finally
                ' Only the Graphics object is released here; the bitmap stays in use as the
                ' background and in memory.
                Grafico.Dispose()
            End Try
        End With
        If CoordenadaXInf > 500 Then FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXInf - 200, FlLayPanel.HorizontalScroll.Maximum)
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        ' Reaching the scroll maximum asks the user whether to start over. Only a Yes answer
        ' rebuilds an empty staff; otherwise drawing continues past the end.
        If Not (CoordenadaXInf < FlLayPanel.HorizontalScroll.Maximum) Then
            Dim Resposta As MsgBoxResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "SE RESPONDER SIM VAI APAGAR A PAUTA")
            If Resposta = MsgBoxResult.Yes Then ReconstruçãoDaPautaVazia()
        End If
    End Sub

    ''' <summary>
    ''' Creates one label per key for indices 1 to the array's upper bound, so index 0 is never
    ''' filled. Membership in numKeysWhite or numKeysBlack decides each key's colour, size and
    ''' position, and the index order gives the left-to-right order.
    ''' </summary>
    Public Sub CreateChordsKeyBoard()
        Dim TamanhoBranca As New Point(22, 80)
        Dim TamanhoPreta As New Point(12, 50)
        Dim PosBranca As New Point(30, 400)
        Dim PosPreta As New Point(25, 400)
        ' Count() − 1 is the array's last index, so the loop covers every element except index 0.
        Dim Ultima As Integer = lblChordscKey.Count() - 1
        Dim Tecla As Integer
        Dim Deslocamento As Integer
        For Tecla = 1 To Ultima
            lblChordscKey(Tecla) = New Label()
            With lblChordscKey(Tecla)
                .BorderStyle = BorderStyle.FixedSingle
                ' White keys are 22 px wide but advance by 21 px, so neighbouring borders overlap
                ' by one pixel. The first white key sits at x = 30 and y = 700.
                If numKeysWhite.Contains(Tecla) Then
                    .Size = New Size(TamanhoBranca)
                    .BackColor = Color.White
                    .Location = New Point(PosBranca.X + Deslocamento, PosBranca.Y + 300)
                    Deslocamento = Deslocamento + 21
                    .SendToBack()
                End If
                ' A black key uses the offset already moved past the preceding white key, so it
                ' starts 5 px left of the next white key. For example, after the first white key
                ' the offset is 21, so the black key spans x = 46 to 58 around the boundary at 51.
                If numKeysBlack.Contains(Tecla) Then
                    .BackColor = Color.Black
                    .Size = New Size(TamanhoPreta)
                    .Location = New Point(PosPreta.X + Deslocamento, PosPreta.Y + 300)
                End If
                Me.Controls.Add(lblChordscKey(Tecla))
                ' This runs after the label is added to Controls, so each black key is drawn above
                ' the white keys it overlaps.
                If numKeysBlack.Contains(Tecla) Then lblChordscKey(Tecla).BringToFront()
                ' All key labels share these handlers, which find the pressed key through its
                ' position in lblChordscKey.
                AddHandler .MouseDown, AddressOf lblChordscKey_MouseDown
                AddHandler .MouseUp, AddressOf lblChordscKey_MouseUp
                AddHandler .MouseMove, AddressOf lblChordscKey_MouseMove
                AddHandler .MouseLeave, AddressOf lblChordscKey_MouseLeave
                AddHandler .KeyDown, AddressOf lblChordsWithKey_KeyDown
                AddHandler .KeyUp, AddressOf lblChordsWithKey_KeyUp
            End With
        Next
    End Sub

    ''' <summary>
    ''' Handles a press on any key label. It selects the chord instrument, moves the staff column
    ''' one spacing to the right, greys the key, then plays and places either the selected chord or
    ''' the single note.
    ''' </summary>
    Private Sub lblChordscKey_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Any failing statement, such as an index past the end of lblChordscKey when a chord
        ' starts near the top key, is skipped and execution continues with the next line.
        On Error Resume Next
        ChangeInstrumentChords(Instrument2InMemory)
        ' The column moves forward before anything is drawn, so each press writes into a fresh
        ' column.
        CoordenadaXInf = CoordenadaXInf + EspassamentoEntreNotas
        ' The pressed label's array position is the root key; every chord note is counted from it.
        Dim Indice As Integer = Array.IndexOf(lblChordscKey, sender)
        lblChordscKey(Indice).BackColor = Color.Gray
        ' RelevantNotesN is the root index plus N − 1, giving offsets 0 to 11 along the key array.
        RelevantNotes1 = Indice
        RelevantNotes2 = Indice + 1
        RelevantNotes3 = Indice + 2
        RelevantNotes4 = Indice + 3
        RelevantNotes5 = Indice + 4
        RelevantNotes6 = Indice + 5
        RelevantNotes7 = Indice + 6
        RelevantNotes8 = Indice + 7
        RelevantNotes9 = Indice + 8
        RelevantNotes10 = Indice + 9
        RelevantNotes11 = Indice + 10
        RelevantNotes12 = Indice + 11
        If VerifyChordsExist Then
            ' Inside this branch the selector is true, so each Case tests its own name comparison
            ' and the first Case whose ChordsName matches runs. If no name matches, nothing is
            ' played or drawn.
            Select Case VerifyChordsExist
                ' This chord uses keys at offsets 0, 4 and 7 from the root; each following Case
                ' picks its own offsets the same way.
                Case ChordsName = NamedChords(1)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8)
                Case ChordsName = NamedChords(2)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes6, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes9, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes6).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes6, RelevantNotes9)
                Case ChordsName = NamedChords(3)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes7, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes7)
                ' Four-note chords add a fourth offset, here 9, and go to the four-note placement
                ' routine instead of the three-note one.
                Case ChordsName = NamedChords(4)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes10, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes10)
                Case ChordsName = NamedChords(5)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes11, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes11).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes11)
                ' Chords 6 to 10 use offset 3 instead of 4 as their second note, with the same
                ' endings as the earlier cases.
                Case ChordsName = NamedChords(6)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8)
                Case ChordsName = NamedChords(7)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes9, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes9)
                Case ChordsName = NamedChords(8)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes7, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes7)
                Case ChordsName = NamedChords(9)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes10, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8, RelevantNotes10)
                Case ChordsName = NamedChords(10)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes11, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes11).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8, RelevantNotes11)
            End Select
        ElseIf Not VerifyChordsExist Then
            ' With no chord selected, the pressed key alone is named, given a Y position in the
            ' current column and then played.
            DesignaçãoDaNotaPianoInf(Indice)
            ObtençãoCoordenadaYInf(NotaChords, CoordenadaXInf)
            PlayMusicalChords(Indice, VolumeKey, Octave)
        End If
    End Sub

End Class
