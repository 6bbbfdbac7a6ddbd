' Drives the on-screen chord keyboard held in the lblChordscKey label array. A key press picks a
' base key index through KeyChords. It then either plays that single key, or builds a chord at
' fixed index offsets from it, greys those labels and passes the chord indices to a
' staff-placement routine. Mouse release on a label stops the same offsets and paints each label
' back to white or black according to numKeysWhite. Both handlers write the shared fields
' RelevantNotes1 to RelevantNotes12, and both pick a chord shape by comparing ChordsName with
' NamedChords(1) to NamedChords(10) when VerifyChordsExist is True. The offset tables in the two
' handlers are identical case for case, so a change to one needs the same change in the other.
Imports SongWriter.TeclasDeAtalho
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class SongWriter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the mouse button is released over a chord-key label. The pressed key's index is
    ''' the chord root, and the notes sounding for it are turned off. The same labels are recoloured
    ''' from gray back to their resting colour, or only the single key is when chord mode is off.
    ''' </summary>
    Private Sub lblChordscKey_MouseUp(sender As Object, e As MouseEventArgs)
        ' Any statement that throws, such as an index past the end of lblChordscKey when the root
        ' sits near the top of the keyboard, is skipped and execution goes on with the next
        ' statement.
        On Error Resume Next
        ' The sender's position in the label array is the key index that everything below is based
        ' on.
        Dim numKey As Integer = Array.IndexOf(lblChordscKey, sender)
        ' RelevantNotesN always holds root + (N - 1), so RelevantNotes5 is four keys above the
        ' root and RelevantNotes8 is seven above. All twelve are recomputed here because the
        ' key-down handler also writes these shared fields.
        RelevantNotes1 = numKey
        RelevantNotes2 = numKey + 1
        RelevantNotes3 = numKey + 2
        RelevantNotes4 = numKey + 3
        RelevantNotes5 = numKey + 4
        RelevantNotes6 = numKey + 5
        RelevantNotes7 = numKey + 6
        RelevantNotes8 = numKey + 7
        RelevantNotes9 = numKey + 8
        RelevantNotes10 = numKey + 9
        RelevantNotes11 = numKey + 10
        RelevantNotes12 = numKey + 11
        ' Chord mode: release every key of the chord shape selected by ChordsName. Otherwise only
        ' the clicked key is released.
        If VerifyChordsExist = True Then
            ' Inside this branch VerifyChordsExist is True, so each Case compares that True with
            ' the result of its own ChordsName comparison. The first NamedChords entry equal to
            ' ChordsName wins, and if none matches nothing is turned off or recoloured.
            Select Case VerifyChordsExist
                ' Shape 1 uses offsets 0, 4 and 7. For example, a root at index 12 releases keys
                ' 12, 16 and 19.
                Case ChordsName = NamedChords(1)
                    ' Notes are turned off at the current Octave, so a change of Octave between
                    ' press and release passes a different octave here than the one used when the
                    ' note was played.
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes5, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    ' A label's resting colour is not stored anywhere. It comes from whether its
                    ' index is listed in numKeysWhite, and every other key is painted black.
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes5) Then
                        lblChordscKey(RelevantNotes5).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes5).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                ' Shape 2 uses offsets 0, 5 and 8. A root at 12 releases 12, 17 and 20.
                Case ChordsName = NamedChords(2)
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes6, Octave)
                    OffMusicalNote(RelevantNotes9, Octave)
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes6) Then
                        lblChordscKey(RelevantNotes6).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes6).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes9) Then
                        lblChordscKey(RelevantNotes9).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes9).BackColor = Color.Black
                    End If
                ' Shape 3 uses offsets 0, 4 and 6. A root at 12 releases 12, 16 and 18.
                Case ChordsName = NamedChords(3)
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes5, Octave)
                    OffMusicalNote(RelevantNotes7, Octave)
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes5) Then
                        lblChordscKey(RelevantNotes5).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes5).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes7) Then
                        lblChordscKey(RelevantNotes7).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes7).BackColor = Color.Black
                    End If
                ' Shape 4 is a four-key shape with offsets 0, 4, 7 and 9. A root at 12 releases
                ' 12, 16, 19 and 21.
                Case ChordsName = NamedChords(4)
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes5, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    OffMusicalNote(RelevantNotes10, Octave)
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes5) Then
                        lblChordscKey(RelevantNotes5).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes5).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes10) Then
                        lblChordscKey(RelevantNotes10).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes10).BackColor = Color.Black
                    End If
                ' Shape 5 uses offsets 0, 4, 7 and 10. A root at 12 releases 12, 16, 19 and 22.
                Case ChordsName = NamedChords(5)
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes5, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    OffMusicalNote(RelevantNotes11, Octave)
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes5) Then
                        lblChordscKey(RelevantNotes5).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes5).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes11) Then
                        lblChordscKey(RelevantNotes11).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes11).BackColor = Color.Black
                    End If
                ' Shape 6 uses offsets 0, 3 and 7. A root at 12 releases 12, 15 and 19.
                Case ChordsName = NamedChords(6)
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                ' Shape 7 uses offsets 0, 3 and 8. A root at 12 releases 12, 15 and 20.
                Case ChordsName = NamedChords(7)
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes9, Octave)
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes9) Then
                        lblChordscKey(RelevantNotes9).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes9).BackColor = Color.Black
                    End If
                ' Shape 8 uses offsets 0, 3 and 6. A root at 12 releases 12, 15 and 18.
                Case ChordsName = NamedChords(8)
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes7, Octave)
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes7) Then
                        lblChordscKey(RelevantNotes7).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes7).BackColor = Color.Black
                    End If
                ' Shape 9 uses offsets 0, 3, 7 and 9. A root at 12 releases 12, 15, 19 and 21.
                Case ChordsName = NamedChords(9)
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    OffMusicalNote(RelevantNotes10, Octave)
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes10) Then
                        lblChordscKey(RelevantNotes10).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes10).BackColor = Color.Black
                    End If
                ' Shape 10 uses offsets 0, 3, 7 and 10. A root at 12 releases 12, 15, 19 and 22.
                Case ChordsName = NamedChords(10)
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    OffMusicalNote(RelevantNotes11, Octave)
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes11) Then
                        lblChordscKey(RelevantNotes11).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes11).BackColor = Color.Black
                    End If
            End Select
        ElseIf VerifyChordsExist = False Then
            ' Single-key mode releases through OffMusicalNoteChords, not OffMusicalNote, which
            ' pairs it with the PlayMusicalChords call used for single keys on key-down.
            OffMusicalNoteChords(numKey, Octave)
            ' Only the clicked label is restored, using the same white-or-black rule as the chord
            ' cases.
            If numKeysWhite.Contains(numKey) Then
                lblChordscKey(numKey).BackColor = Color.White
            Else
                lblChordscKey(numKey).BackColor = Color.Black
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every pointer move over a chord-key label. While a button is held, WinForms keeps
    ''' mouse capture on that label, so these events keep arriving after the pointer has slid off it
    ''' sideways.
    ''' </summary>
    Private Sub lblChordscKey_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim numKey As Integer = Array.IndexOf(lblChordscKey, sender)
        ' PointToClient converts the screen cursor position into this form's client coordinates.
        ' The test below compares that value with the label's Left and Width.
        Dim Coordenada As Point = New Point(PointToClient(Cursor.Position).X, PointToClient(Cursor.Position).Y)
        Dim CoordenadaX As Integer = Coordenada.X
        ' The hand cursor is set again on every move. MouseLeave below puts back the default
        ' cursor.
        Cursor = Cursors.Hand
        ' Only the horizontal position is tested. A pointer that drifts above or below the label
        ' without leaving its column does not trigger the calls below. Example: with Left = 100
        ' and Width = 20, X = 125 triggers them and X = 110 does not.
        If CoordenadaX < lblChordscKey(numKey).Left Or CoordenadaX > lblChordscKey(numKey).Left + lblChordscKey(numKey).Width Then
            ' EventoUp is called first and EventoDown second, once for each move event while the
            ' pointer is outside the label's horizontal span.
            MouseEvents.EventoUp()
            MouseEvents.EventoDown()
        End If
    End Sub

    ''' <summary>
    ''' Undoes the hand cursor set during MouseMove once the pointer leaves the label.
    ''' </summary>
    Private Sub lblChordscKey_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Handles a computer-keyboard key-down for the chord keyboard. The key code is mapped to a
    ''' root key index, and then either the chord shape chosen by ChordsName is played, greyed and
    ''' placed on the staff, or the single mapped key is played.
    ''' </summary>
    Private Sub lblChordsWithKey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' As in the mouse-up handler, a statement that throws is skipped and the rest of the
        ' handler still runs.
        On Error Resume Next
        ' The chord instrument is set from Instrument2InMemory on every key-down, before any note
        ' is played.
        ChangeInstrumentChords(Instrument2InMemory)
        ' CoordenadaXInf moves forward by EspassamentoEntreNotas on each key-down, whether a chord
        ' matches, a single key plays, or nothing plays at all. An auto-repeated held key moves it
        ' once per repeat.
        CoordenadaXInf = CoordenadaXInf + EspassamentoEntreNotas
        ' The mapped index is stored as a Byte. In the additions below, Byte + Integer literal
        ' widens to Integer, so root + 11 cannot wrap around at 255.
        Dim numKey As Byte = KeyChords(e.KeyCode)
        ' The twelve shared RelevantNotes fields are filled exactly as in the mouse-up handler:
        ' RelevantNotesN = root + (N - 1).
        RelevantNotes1 = numKey
        RelevantNotes2 = numKey + 1
        RelevantNotes3 = numKey + 2
        RelevantNotes4 = numKey + 3
        RelevantNotes5 = numKey + 4
        RelevantNotes6 = numKey + 5
        RelevantNotes7 = numKey + 6
        RelevantNotes8 = numKey + 7
        RelevantNotes9 = numKey + 8
        RelevantNotes10 = numKey + 9
        RelevantNotes11 = numKey + 10
        RelevantNotes12 = numKey + 11
        ' In chord mode every key of the shape is played and shown, and in single mode only the
        ' mapped key is played.
        If VerifyChordsExist = True Then
            ' The test expression is always True in this branch, so the first Case whose
            ' ChordsName comparison is True is taken. If ChordsName matches none of the ten
            ' entries, nothing plays and the staff is not updated.
            Select Case VerifyChordsExist = True
                ' Shape 1 uses offsets 0, 4 and 7. A root at 12 plays 12, 16 and 19, the same keys
                ' the mouse-up handler releases for this shape.
                Case ChordsName = NamedChords(1)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    ' Gray marks the keys as held. Only the mouse-up handler shown here paints
                    ' them back to white or black.
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    ' Three-key shapes go to the ternary staff routine with the root first and the
                    ' upper keys in rising order.
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8)
                ' Shape 2 uses offsets 0, 5 and 8. A root at 12 plays 12, 17 and 20.
                Case ChordsName = NamedChords(2)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes6, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes9, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes6).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes6, RelevantNotes9)
                ' Shape 3 uses offsets 0, 4 and 6. A root at 12 plays 12, 16 and 18.
                Case ChordsName = NamedChords(3)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes7, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes7)
                ' Shape 4 uses offsets 0, 4, 7 and 9. A root at 12 plays 12, 16, 19 and 21.
                Case ChordsName = NamedChords(4)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes10, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray
                    ' Four-key shapes use the quaternary staff routine instead. Keep the number of
                    ' arguments in line with the number of keys played in the case.
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes10)
                ' Shape 5 uses offsets 0, 4, 7 and 10. A root at 12 plays 12, 16, 19 and 22.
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
                ' Shape 6 uses offsets 0, 3 and 7. A root at 12 plays 12, 15 and 19.
                Case ChordsName = NamedChords(6)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8)
                ' Shape 7 uses offsets 0, 3 and 8. A root at 12 plays 12, 15 and 20.
                Case ChordsName = NamedChords(7)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes9, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes9)
                ' Shape 8 uses offsets 0, 3 and 6. A root at 12 plays 12, 15 and 18.
                Case ChordsName = NamedChords(8)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes7, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes7)
                ' Shape 9 uses offsets 0, 3, 7 and 9. A root at 12 plays 12, 15, 19 and 21.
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
                ' Shape 10 uses offsets 0, 3, 7 and 10. A root at 12 plays 12, 15, 19 and 22.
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
        ElseIf VerifyChordsExist = False Then
            ' Single-key mode only plays the note. Unlike the chord cases, it does not grey the
            ' label or call a staff routine.
            PlayMusicalChords(numKey, VolumeKey, Octave)
        End If
    End Sub

End Class
