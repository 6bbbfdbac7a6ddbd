' Turns mouse clicks on an on-screen piano of labels, and presses of mapped computer keys, into
' Windows MIDI short messages sent to hMidiOut through midiOutShortMsg. It has two parallel paths.
' The solo path (PlayMusicalNote, OffMusicalNote, ChangeInstrument) builds messages in intMsg with
' Instrument1InMemory for the lblMuscKey labels, and the chord path (PlayMusicalChords,
' OffMusicalNoteChords, ChangeInstrumentChords) builds them in intMsgChords for the lblChordscKey
' labels. A label's index in its array is the note index, and the MIDI note number is that index
' plus 21 plus 12 times the octave. Key, KeySolo and KeyChords turn key codes into those indexes
' and grey the matching label, and the mouse and key-up handlers later send note-off and repaint
' the label white or black from numKeysWhite.
Partial Public Class SongWriter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Releases the chord that this key belongs to. The root comes from KeyChords, and the other
    ''' tones are fixed semitone offsets from it, chosen by ChordsName. Each of those tones gets a
    ''' note-off in the current Octave, and its label is repainted. A key outside the tables gives
    ''' root 0, and the steps below still run with that root.
    ''' </summary>
    Private Sub lblChordsWithKey_KeyUp(sender As Object, e As KeyEventArgs)
        ' Any error, such as a tone whose index lies past the end of lblChordscKey, is skipped,
        ' and execution resumes at the next statement, so the remaining tones are still released.
        On Error Resume Next

        ' KeyChords also paints the root label grey, so the repainting further down is what
        ' returns it to white or black. Its Integer result is stored in a Byte, so it has to fit
        ' within 0 to 255.
        Dim KeyCheck As Byte = KeyChords(e.KeyCode)
        ' RelevantNotesN is N-1 semitones above the root, because consecutive indexes become
        ' consecutive MIDI note numbers. With root 5, RelevantNotes5 is 9 and RelevantNotes8 is
        ' 12.
        RelevantNotes1 = KeyCheck
        RelevantNotes2 = KeyCheck + 1
        RelevantNotes3 = KeyCheck + 2
        RelevantNotes4 = KeyCheck + 3
        RelevantNotes5 = KeyCheck + 4
        RelevantNotes6 = KeyCheck + 5
        RelevantNotes7 = KeyCheck + 6
        RelevantNotes8 = KeyCheck + 7
        RelevantNotes9 = KeyCheck + 8
        RelevantNotes10 = KeyCheck + 9
        RelevantNotes11 = KeyCheck + 10
        RelevantNotes12 = KeyCheck + 11

        If VerifyChordsExist = True Then
            ' Inside this branch VerifyChordsExist is True, so each Case compares True with the
            ' result of ChordsName = NamedChords(n), and only the first matching name is handled.
            ' A ChordsName that matches none of the ten cases releases nothing.
            Select Case VerifyChordsExist
                ' The tones are at offsets 0, 4 and 7.
                Case ChordsName = NamedChords(1)

                    ' The note number is index + 21 + 12 * Octave, read at release time. The same
                    ' Octave has to be in force as when the tones were started, or the note-offs
                    ' will not match the notes that are sounding.
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes5, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)

                    ' Each tone label goes back to white when its index is in numKeysWhite, and to
                    ' black otherwise.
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

                ' The tones are at offsets 0, 5 and 8.
                Case ChordsName = NamedChords(2)

                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes6, Octave)
                    OffMusicalNoteChords(RelevantNotes9, Octave)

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

                ' The tones are at offsets 0, 4 and 6.
                Case ChordsName = NamedChords(3)

                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes5, Octave)
                    OffMusicalNoteChords(RelevantNotes7, Octave)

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

                ' This chord has four tones, at offsets 0, 4, 7 and 9.
                Case ChordsName = NamedChords(4)

                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes5, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)
                    OffMusicalNoteChords(RelevantNotes10, Octave)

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

                ' The tones are at offsets 0, 4, 7 and 10.
                Case ChordsName = NamedChords(5)

                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes5, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)
                    OffMusicalNoteChords(RelevantNotes11, Octave)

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

                ' The tones are at offsets 0, 3 and 7. Each of cases 6 to 10 has RelevantNotes4,
                ' three semitones up, as its second tone.
                Case ChordsName = NamedChords(6)

                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)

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

                ' The tones are at offsets 0, 3 and 8.
                Case ChordsName = NamedChords(7)

                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes9, Octave)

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

                ' The tones are at offsets 0, 3 and 6.
                Case ChordsName = NamedChords(8)

                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes7, Octave)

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

                ' The tones are at offsets 0, 3, 7 and 9.
                Case ChordsName = NamedChords(9)

                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)
                    OffMusicalNoteChords(RelevantNotes10, Octave)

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

                ' The tones are at offsets 0, 3, 7 and 10.
                Case ChordsName = NamedChords(10)

                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)
                    OffMusicalNoteChords(RelevantNotes11, Octave)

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
        Else
            ' Without a chord, only the root key itself is released and repainted.
            If Not VerifyChordsExist Then
                OffMusicalNoteChords(KeyCheck, Octave)
                If numKeysWhite.Contains(KeyCheck) Then
                    lblChordscKey(KeyCheck).BackColor = Color.White
                Else
                    lblChordscKey(KeyCheck).BackColor = Color.Black
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Sends a note-on for the chord path: first a program change for Instrument2InMemory, then the
    ''' note-on, so the note sounds with that program. With NoteChords 3, bOct 4 and Volume 100, the
    ''' note is 3 + 21 + 48 = 72, and the message is 100 * 65536 + 72 * 256 + 144 = 6572176.
    ''' </summary>
    Function PlayMusicalChords(ByVal NoteChords As Byte, ByVal Volume As Byte, ByVal bOct As Byte) As Boolean
        ChangeInstrumentChords(Instrument2InMemory)
        ' NoteChords is a Byte, so the sum has to stay within 0 to 255, while MIDI note numbers
        ' themselves only go up to 127.
        NoteChords += (21 + (12 * bOct))
        ' Packs a MIDI short message low byte first. Status 144 is note-on on the first channel,
        ' the note goes in the second byte, and Volume goes in the third byte as the velocity.
        intMsgChords = (Volume * &H10000) + (NoteChords * &H100) + 144
        Return NativeMethods.midiOutShortMsg(hMidiOut, intMsgChords)
    End Function
    ''' <summary>
    ''' Sends a note-off for the chord path, using the same note formula as PlayMusicalChords with
    ''' status 128 and a zero third byte. Index 3 at octave 4 gives note 72 and the message 18560.
    ''' The parameters are Integers, so no Byte limit applies to the sum here.
    ''' </summary>
    Function OffMusicalNoteChords(ByVal NoteChords As Integer, ByVal bOct As Integer) As Boolean
        NoteChords += (21 + (12 * bOct))
        intMsgChords = (NoteChords * &H100) + 128
        Return NativeMethods.midiOutShortMsg(hMidiOut, intMsgChords)
    End Function
    ''' <summary>
    ''' The parameter has the same name as the field Instrument2InMemory and hides it here, so the
    ''' program sent is whatever the caller passes.
    ''' </summary>
    Function ChangeInstrumentChords(ByVal Instrument2InMemory As Integer) As Boolean
        ' Sends a program change: status 192 with the program number in the second byte and
        ' nothing in the third.
        intMsgChords = (Instrument2InMemory * &H100) + 192
        Return NativeMethods.midiOutShortMsg(hMidiOut, intMsgChords)
    End Function
    ''' <summary>
    ''' Creates one Label for each index from 1 to the upper bound of lblMuscKey and sizes, colours
    ''' and places it according to whether the index is in numKeysWhite or numKeysBlack. Each label
    ''' is added to the form and wired to four mouse handlers. Index 0 of lblMuscKey is left
    ''' unfilled. An index in neither set still gets a label, with the default size and position.
    ''' </summary>
    Public Sub CreateMusicalKeyBoard()
        ' These Points serve only as widths and heights through New Size(Point): white keys are 22
        ' by 80 and black keys 12 by 50.
        Dim TamanhoBranca As Point
        TamanhoBranca = New Point(22, 80)
        Dim TamanhoPreta As Point
        TamanhoPreta = New Point(12, 50)
        Dim PosBranca As Point
        PosBranca = New Point(30, 300)
        Dim PosPreta As Point
        PosPreta = New Point(25, 300)
        ' Deslocamento starts at 0 and grows by 21 for each white key. It is the running x offset
        ' shared by white and black keys.
        Dim Deslocamento As Integer
        Dim NumberOfKeys As Integer = lblMuscKey.Count - 1
        For i = 1 To NumberOfKeys
            lblMuscKey(i) = New Label
            With lblMuscKey(i)
                .BorderStyle = BorderStyle.FixedSingle
                If numKeysWhite.Contains(i) Then
                    .Size = New Size(TamanhoBranca)
                    .BackColor = Color.White
                    ' Both rows sit at y 600, which is the base 300 plus another 300. White keys
                    ' are 22 wide but step by 21, so neighbours overlap by one pixel and share a
                    ' border line: the first three start at x 30, 51 and 72.
                    .Location = New Point(PosBranca.X + Deslocamento, PosBranca.Y + 300)
                    Deslocamento += 21
                    .SendToBack()

                End If

                If numKeysBlack.Contains(i) Then
                    .BackColor = Color.Black
                    .Size = New Size(TamanhoPreta)
                    ' Deslocamento has already moved past the preceding white key. A black key
                    ' after the first white key therefore spans 46 to 58, across the edge of the
                    ' second white key at 51.
                    .Location = New Point(PosPreta.X + Deslocamento, PosPreta.Y + 300)

                End If

                ' Black keys are raised after being added, so they draw over the white keys they
                ' straddle and receive the mouse events where the two overlap.
                Me.Controls.Add(lblMuscKey(i))
                If (numKeysBlack.Contains(i)) Then
                    lblMuscKey(i).BringToFront()
                End If
                ' All labels share these handlers, and each handler finds its note from the
                ' sender's position in lblMuscKey.
                AddHandler .MouseDown, New MouseEventHandler(AddressOf lblMuscKey_MouseDown)
                AddHandler .MouseUp, New MouseEventHandler(AddressOf lblMuscKey_MouseUp)
                AddHandler .MouseMove, New MouseEventHandler(AddressOf lblMuscKey_MouseMove)
                AddHandler .MouseLeave, New EventHandler(AddressOf lblMuscKey_MouseLeave)
            End With
        Next

    End Sub
    ''' <summary>
    ''' Handles a press on a solo key. It greys the key, passes the index to
    ''' DesignaçãoDaNotaPianoSup, and advances CoordenadaXSup by EspassamentoEntreNotas before
    ''' handing it to ObtençãoCoordenadaYSup with NotaSolo. It then starts the note at VolumeKey and
    ''' Octave.
    ''' </summary>
    Private Sub lblMuscKey_MouseDown(sender As Object, e As MouseEventArgs)
        ' PlayMusicalNote sends this same program change again before its note-on.
        ChangeInstrument(Instrument1InMemory)

        Dim Index As Integer
        ' The label's position in the array is the note index. Array.IndexOf gives -1 for a sender
        ' that is not in the array.
        Index = Array.IndexOf(lblMuscKey, sender)

        lblMuscKey(Index).BackColor = Color.Gray
        DesignaçãoDaNotaPianoSup(Index)
        CoordenadaXSup += EspassamentoEntreNotas
        ObtençãoCoordenadaYSup(NotaSolo, CoordenadaXSup)
        PlayMusicalNote(Index, VolumeKey, Octave)

    End Sub
    ''' <summary>
    ''' On release, repaints the key from numKeysWhite and sends a note-off for the same index at
    ''' the current Octave. Any index outside numKeysWhite is painted black.
    ''' </summary>
    Private Sub lblMuscKey_MouseUp(sender As Object, e As MouseEventArgs)
        Dim Index As Integer
        Index = Array.IndexOf(lblMuscKey, sender)

        If numKeysWhite.Contains(Index) Then
            lblMuscKey(Index).BackColor = Color.White
        Else
            lblMuscKey(Index).BackColor = Color.Black
        End If
        OffMusicalNote(Index, Octave)

    End Sub
    ''' <summary>
    ''' WinForms captures the mouse on the label where a button went down, so that label keeps
    ''' receiving moves after the cursor leaves it. This handler compares the cursor with the
    ''' label's horizontal span.
    ''' </summary>
    Private Sub lblMuscKey_MouseMove(sender As Object, e As MouseEventArgs)
        Dim Index As Integer
        Index = Array.IndexOf(lblMuscKey, sender)

        ' This is the form's PointToClient, so X is in form client coordinates. That is the same
        ' space as the label's Left, because the labels are children of the form.
        Dim CursorPosition As Point = New Point(PointToClient(Cursor.Position).X, PointToClient(Cursor.Position).Y)
        Dim XCursorPosition As Integer = CursorPosition.X

        ' This sets the form's cursor, not the label's. lblMuscKey_MouseLeave puts it back to the
        ' default.
        Cursor = Cursors.Hand

        ' Only X is tested, so leaving the label above or below triggers nothing. A key at Left 51
        ' with Width 22 accepts X from 51 to 73.
        If XCursorPosition < lblMuscKey(Index).Left Or XCursorPosition > lblMuscKey(Index).Left + lblMuscKey(Index).Width Then
            ' These run in this order on every move that lands outside the span, so a drag that
            ' stays outside calls them repeatedly.
            MouseEvents.EventoUp()
            MouseEvents.EventoDown()
        End If

    End Sub
    Private Sub lblMuscKey_MouseLeave(sender As Object, e As EventArgs)

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sends a note-on for the solo path, packed the same way as PlayMusicalChords but using
    ''' Instrument1InMemory and intMsg, so the two paths keep separate message fields. Note 0 at
    ''' octave 0 is MIDI note 21, and each octave step adds 12.
    ''' </summary>
    Function PlayMusicalNote(ByVal Note As Byte, ByVal Volume As Byte, ByVal bOct As Byte) As Boolean
        ChangeInstrument(Instrument1InMemory)

        Note += (21 + (12 * bOct))
        intMsg = (Volume * &H10000) + (Note * &H100) + 144
        Return NativeMethods.midiOutShortMsg(hMidiOut, intMsg)

    End Function
    ''' <summary>
    ''' Sends a note-off for the solo path with velocity 0. Note is an Integer, so unlike in
    ''' PlayMusicalNote the sum has no Byte limit.
    ''' </summary>
    Function OffMusicalNote(ByVal Note As Integer, ByVal bOct As Integer) As Boolean
        Note += (21 + (12 * bOct))
        intMsg = (Note * &H100) + 128
        Return NativeMethods.midiOutShortMsg(hMidiOut, intMsg)
    End Function
    ''' <summary>
    ''' This and ChangeInstrumentChords both send status 192 on the same channel of hMidiOut, so
    ''' whichever ran last sets the program for the notes of both paths.
    ''' </summary>
    Function ChangeInstrument(ByVal instCode As Integer) As Boolean
        intMsg = (instCode * &H100) + 192
        Return NativeMethods.midiOutShortMsg(hMidiOut, intMsg)
    End Function
    ''' <summary>
    ''' Maps a key code to a note index in Msg.NoteTest without touching any label. W, E, T, Y and U
    ''' read numKeysBlack at 10 to 14. A to K read numKeysWhite at 14 to 21, Z to comma read
    ''' numKeysWhite at 0 to 7, and digits 1 to 8 read numKeysWhite at 28 to 35. Other keys return
    ''' 0. KeySolo repeats these tables, and KeyChords goes through this function.
    ''' </summary>
    Function Key(keycode As Integer) As Integer
        Dim keyssuperior() As Keys = {Keys.W, Keys.E, Keys.T, Keys.Y, Keys.U}
        Dim keysquaver() As Keys = {Keys.A, Keys.S, Keys.D, Keys.F, Keys.G, Keys.H, Keys.J, Keys.K}
        Dim keysquaver2() As Keys = {Keys.Z, Keys.X, Keys.C, Keys.V, Keys.B, Keys.N, Keys.M, Keys.Oemcomma}
        Dim keyschords() As Keys = {Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8}
        Dim Index As Integer


        ' Or evaluates all four tests. Passing this check means that exactly one loop below
        ' assigns Msg.NoteTest, because no key appears in two tables.
        If keyssuperior.Contains(DirectCast(keycode, Keys)) Or keysquaver.Contains(DirectCast(keycode, Keys)) Or keysquaver2.Contains(DirectCast(keycode, Keys)) Or keyschords.Contains(DirectCast(keycode, Keys)) Then

            ' The loop counter is the list position, and the table position is offset from it.
            ' Keys.E is table entry 1, so it reads numKeysBlack(11).
            For Index = 10 To 14
                If keycode = keyssuperior(Index - 10) Then
                    Msg.NoteTest = numKeysBlack(Index)
                End If
            Next
            ' Keys.S is entry 1 here, so it reads numKeysWhite(15).
            For Index = 14 To 21
                If keycode = keysquaver(Index - 14) Then
                    Msg.NoteTest = numKeysWhite(Index)
                End If
            Next
            ' These start at list position 0, so Keys.Z reads numKeysWhite(0).
            For Index = 0 To 7
                If keycode = keysquaver2(Index) Then
                    Msg.NoteTest = numKeysWhite(Index)
                End If
            Next
            ' Keys.D8 is entry 7 and reads numKeysWhite(35). So numKeysWhite needs at least 36
            ' entries, and numKeysBlack at least 15.
            For Index = 28 To 35
                If keycode = keyschords(Index - 28) Then
                    Msg.NoteTest = numKeysWhite(Index)
                End If
            Next
            Return Msg.NoteTest
        Else
            ' KeyChords treats this 0 as an unmapped key.
            Return 0
        End If


    End Function

    ''' <summary>
    ''' Uses the same mapping as Key, but stores the result in Msg.Note and paints the solo label at
    ''' that index grey. The label stays grey until something repaints it, as lblMuscKey_MouseUp
    ''' does for mouse presses.
    ''' </summary>
    Public Function KeySolo(keycode As Integer) As Integer
        Dim keyssuperior() As Keys = {Keys.W, Keys.E, Keys.T, Keys.Y, Keys.U}
        Dim keysquaver() As Keys = {Keys.A, Keys.S, Keys.D, Keys.F, Keys.G, Keys.H, Keys.J, Keys.K}
        Dim keysquaver2() As Keys = {Keys.Z, Keys.X, Keys.C, Keys.V, Keys.B, Keys.N, Keys.M, Keys.Oemcomma}
        Dim keyschords() As Keys = {Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8}
        Dim Index As Integer
        If keyssuperior.Contains(DirectCast(keycode, Keys)) Or keysquaver.Contains(DirectCast(keycode, Keys)) Or keysquaver2.Contains(DirectCast(keycode, Keys)) Or keyschords.Contains(DirectCast(keycode, Keys)) Then

            For Index = 10 To 14
                If keycode = keyssuperior(Index - 10) Then
                    Msg.Note = numKeysBlack(Index)
                End If
            Next
            For Index = 14 To 21
                If keycode = keysquaver(Index - 14) Then
                    Msg.Note = numKeysWhite(Index)
                End If
            Next
            For Index = 0 To 7
                If keycode = keysquaver2(Index) Then
                    Msg.Note = numKeysWhite(Index)
                End If
            Next
            For Index = 28 To 35
                If keycode = keyschords(Index - 28) Then
                    Msg.Note = numKeysWhite(Index)

                End If
            Next

            ' Only mapped keys reach this line, so an unmapped key leaves every label unchanged.
            lblMuscKey(Msg.Note).BackColor = Color.Gray
            Return Msg.Note
        Else
            Return 0
        End If


    End Function

    Public Function KeyChords(keycode As Integer) As Integer
        ' Same key tables as KeySolo, read through Key: the index goes to Msg.NoteChords and the
        ' key of the chords keyboard is shown grey.
        If Key(keycode) = 0 Then
            ' An unmapped key leaves Msg.NoteChords and the labels as they were.
            Return 0
        End If

        ' Key left its result in Msg.NoteTest. Copying it here means the two fields are equal
        ' after each mapped key.
        Msg.NoteChords = Msg.NoteTest
        lblChordscKey(Msg.NoteChords).BackColor = Color.Gray
        Return Msg.NoteChords

    End Function
End Class
