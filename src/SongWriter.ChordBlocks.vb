' Binds two combo boxes, one for the solo voice and one for chords, to a list of 128 numbered
' instrument names, and draws three- or four-note block chords onto the staff bitmap. Selecting an
' item parses its leading three-digit number and passes it to ChangeInstrument or
' ChangeInstrumentChords. The chords combo must be built by CreateComboBoxChordsInstruments before
' its handlers run. Chord placement reads each note's Y position, name and accidental from columns
' of MemóriaPauta, then draws the note heads at CoordenadaXInf. The new bitmap becomes
' PautaPictureBox's background and is stored in the BitmapMemPautaInf slot derived from that X.
Imports System.Drawing.Drawing2D

Partial Public Class SongWriter
    Inherits System.Windows.Forms.Form

    'Inicializa a lista de Instrumentos Para o Solo

    'Inicializa a lista de Instrumentos Para os Acordes

    Private WithEvents ChordsComboBoxInstruments As ComboBox

    ''' <summary>
    ''' Applies a solo instrument only when the typed or selected text exactly matches one list
    ''' item, so partial text changes nothing.
    ''' </summary>
    Private Sub SoloComboBoxInstruments_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim StrScratch As String = "Solo Instrument List"
        Dim ProcuraOk As Boolean = False

        ' The placeholder text is skipped, so showing it never triggers an instrument change.
        If SoloComboBoxInstruments.Text <> StrScratch Then

            ' The loop does not stop at a match; with unique items at most one iteration applies.
            For i = 0 To SoloComboBoxInstruments.Items.Count - 1

                If SoloComboBoxInstruments.Text = SoloComboBoxInstruments.Items(i).ToString Then

                    ' Val reads the leading digits of the first three characters, so "024 Acoustic
                    ' guitar (nylon)" gives 24.
                    Instrument1InMemory = Val(Mid(SoloComboBoxInstruments.Text.ToString, 1, 3)) 'Retira o Nr. do Instrumento do Str

                    StrSoloInstrument = SoloComboBoxInstruments.Text

                    Instrument1InMemory = Val(Mid(StrSoloInstrument, 1, 3))

                    ChangeInstrument(Instrument1InMemory)

                    ' These two labels are also written by the chords handler, so they show
                    ' whichever combo changed last.
                    LblInstrumInfo.Text = StrSoloInstrument

                    LblcomboInfo.Text = Instrument1InMemory.ToString

                    ProcuraOk = True

                End If

            Next i

        Else

            If ProcuraOk = False Then
                SoloComboBoxInstruments.Text = StrScratch
            End If


        End If

    End Sub

    ''' <summary>
    ''' Fills ChordsComboBoxInstruments, which must already hold a ComboBox, and wires its three
    ''' handlers. Each call adds another set of handlers, so calling it twice would make every event
    ''' run its handler twice.
    ''' </summary>
    Public Sub CreateComboBoxChordsInstruments()

        ' Indexes 0 to 127, giving 128 entries; each text starts with its own index as three
        ' digits, which the TextChanged handler relies on to recover the number.
        Dim Instr(127) As String

        Instr(0) = "000 Acoustic grand piano"
        Instr(1) = "001 Bright acoustic piano"
        Instr(2) = "002 Electric grand piano"
        Instr(3) = "003 Honky-tonk piano"
        Instr(4) = "004 Rhodes(piano)"
        Instr(5) = "005 Chorused(piano)"
        Instr(6) = "006 Harpsichord"
        Instr(7) = "007 Clavinet"

        'Begin Chromatic Percussion Section
        Instr(8) = "008 Celesta"
        Instr(9) = "009 Glockenspiel"
        Instr(10) = "010 Music(box)"
        Instr(11) = "011 Vibraphone"
        Instr(12) = "012 Marimba"
        Instr(13) = "013 Xylophone"
        Instr(14) = "014 Tubular(bells)"
        Instr(15) = "015 Dulcimer"

        'Begin Organ Section
        Instr(16) = "016 Hammond(organ)"
        Instr(17) = "017 Percussive(organ)"
        Instr(18) = "018 Rock(organ)"
        Instr(19) = "019 Church(organ)"
        Instr(20) = "020 Reed(organ)"
        Instr(21) = "021 Accordion"
        Instr(22) = "022 Harmonica"
        Instr(23) = "023 Tango(accordion)"

        'Begin Guitar Section
        Instr(24) = "024 Acoustic guitar (nylon)"
        Instr(25) = "025 Acoustic(guitar(steel))"
        Instr(26) = "026 Electric(guitar(jazz))"
        Instr(27) = "027 Electric(guitar(clean))"
        Instr(28) = "028 Electric(guitar(muted))"
        Instr(29) = "029 Overdriven(guitar)"
        Instr(30) = "030 Distortion(guitar)"
        Instr(31) = "031 Guitar(harmonics)"

        'Begin Bass Section
        Instr(32) = "032 Acoustic bass"
        Instr(33) = "033 Electric bass (finger)"
        Instr(34) = "034 Electric bass (pick)"
        Instr(35) = "035 Fretless bass"
        Instr(36) = "036 Slap bass 1"
        Instr(37) = "037 Slap bass 2"
        Instr(38) = "038 Synth bass 1"
        Instr(39) = "039 Synth bass 2"

        'Begin Strings Section
        Instr(40) = "040 Violin"
        Instr(41) = "041 Viola"
        Instr(42) = "042 Cello"
        Instr(43) = "043 Contrabass"
        Instr(44) = "044 Tremolo strings"
        Instr(45) = "045 Pizzicato strings"
        Instr(46) = "046 Orchestral harp"
        Instr(47) = "047 Timpani"

        'Begin Ensemble Section
        Instr(48) = "048 String ensemble 1"
        Instr(49) = "049 String ensemble 2"
        Instr(50) = "050 Synth.strings(1)"
        Instr(51) = "051 Synth.strings(2)"
        Instr(52) = "052 Choir(Aahs)"
        Instr(53) = "053 Voice(Oohs)"
        Instr(54) = "054 Synth(voice)"
        Instr(55) = "055 Orchestra(hit)"

        'Begin Brass Section
        Instr(56) = "056 Trumpet"
        Instr(57) = "057 Trombone"
        Instr(58) = "058 Tuba"
        Instr(59) = "059 Muted(trumpet)"
        Instr(60) = "060 French(horn)"
        Instr(61) = "061 Brass(section)"
        Instr(62) = "062 Synth.brass(1)"
        Instr(63) = "063 Synth.brass(2)"

        'Begin Reed Section
        Instr(64) = "064 Soprano sax"
        Instr(65) = "065 Alto sax"
        Instr(66) = "066 Tenor sax"
        Instr(67) = "067 Baritone sax"
        Instr(68) = "068 Oboe"
        Instr(69) = "069 English horn"
        Instr(70) = "070 Bassoon"
        Instr(71) = "071 Clarinet"

        'Begin Pipe Section
        Instr(72) = "072 Piccolo"
        Instr(73) = "073 Flute"
        Instr(74) = "074 Recorder"
        Instr(75) = "075 Pan flute"
        Instr(76) = "076 Bottle blow"
        Instr(77) = "077 Shakuhachi"
        Instr(78) = "078 Whistle"
        Instr(79) = "079 Ocarina"

        'Begin Synth Lead Section
        Instr(80) = "080 Lead 1 (square)"
        Instr(81) = "081 Lead 2 (sawtooth)"
        Instr(82) = "082 Lead 3 (calliope lead)"
        Instr(83) = "083 Lead 4 (chiff lead)"
        Instr(84) = "084 Lead 5 (charang)"
        Instr(85) = "085 Lead 6 (voice)"
        Instr(86) = "086 Lead 7 (fifths)"
        Instr(87) = "087 Lead 8 (brass + lead)"

        'Begin Synth Pad Section
        Instr(88) = "088 Pad 1 (new age)"
        Instr(89) = "089 Pad 2 (warm)"
        Instr(90) = "090 Pad 3 (polysynth)"
        Instr(91) = "091 Pad 4 (choir)"
        Instr(92) = "092 Pad 5 (bowed)"
        Instr(93) = "093 Pad 6 (metallic)"
        Instr(94) = "094 Pad 7 (halo)"
        Instr(95) = "095 Pad 8 (sweep)"

        'Begin Synth Effects Section
        Instr(96) = "096 FX 1 (rain)"
        Instr(97) = "097 FX 2 (soundtrack)"
        Instr(98) = "098 FX 3 (crystal)"
        Instr(99) = "099 FX 4 (atmosphere)"
        Instr(100) = "100 FX 5 (brightness)"
        Instr(101) = "101 FX 6 (goblins)"
        Instr(102) = "102 FX 7 (echoes)"
        Instr(103) = "103 FX 8 (sci-fi)"

        'Begin Folk Section
        Instr(104) = "104 Sitar"
        Instr(105) = "105 Banjo"
        Instr(106) = "106 Shamisen"
        Instr(107) = "107 Koto"
        Instr(108) = "108 Kalimba"
        Instr(109) = "109 Bagpipe"
        Instr(110) = "110 Fiddle"
        Instr(111) = "111 Shanai2"

        'Begin Percussive Section
        Instr(112) = "112 Tinkle Bell"
        Instr(113) = "113 Agogo"
        Instr(114) = "114 Steel Drums"
        Instr(115) = "115 Woodblock"
        Instr(116) = "116 Taiko Drum"
        Instr(117) = "117 Melodic Tom"
        Instr(118) = "118 Synth Drum2"
        Instr(119) = "119 Reverse Cymbal"

        'Begin Sound Effects Section
        Instr(120) = "120 Guitar fret noise"
        Instr(121) = "121 Breath noise"
        Instr(122) = "122 Seashore"
        Instr(123) = "123 Bird tweet"
        Instr(124) = "124 Telephone ring"
        Instr(125) = "125 Helicopter"
        Instr(126) = "126 Applause"
        Instr(127) = "127 Gunshot"

        ' The local name refers to the same ComboBox object as the field, so the settings below
        ' apply to the field's control.
        Dim comboBox = ChordsComboBoxInstruments

        With comboBox
            ' BeginUpdate and EndUpdate bracket the changes so the list is redrawn once.
            .BeginUpdate()
            .AutoCompleteMode = AutoCompleteMode.None
            .MaxLength = 0
            .MaxDropDownItems = 30
            .CausesValidation = True
            .SelectedIndex = -1
            ' Binding the array makes its strings the items that the TextChanged handler compares
            ' against.
            .DataSource = Instr
            .Size = New Point(150, 50)
            .Location = New Point(600, 565)
            ' The placeholder is set after binding; it must match the StrScratch literal used by
            ' the three chords handlers.
            .Text = "Chords Instrument List"
            .BackColor = Color.FromArgb(10, 10, 10)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .ItemHeight = 50
            .EndUpdate()

        End With

        ' Both info labels are added to the form here, so the solo handler's label writes are
        ' visible only after this method has run.
        Me.Controls.Add(LblcomboInfo)
        Me.Controls.Add(LblInstrumInfo)
        Me.Controls.Add(ChordsComboBoxInstruments)

        ' Handlers are attached after all settings, so binding the data and setting the
        ' placeholder text do not trigger an instrument change.
        AddHandler ChordsComboBoxInstruments.TextChanged, New EventHandler(AddressOf ChordsComboBoxInstruments_TextChanged)
        AddHandler ChordsComboBoxInstruments.KeyPress, New KeyPressEventHandler(AddressOf ChordsComboBoxInstruments_KeyPress)
        AddHandler ChordsComboBoxInstruments.KeyUp, New KeyEventHandler(AddressOf ChordsComboBoxInstruments_KeyUp)


    End Sub


    ''' <summary>
    ''' Restores the combo text after each key release, so typing cannot leave arbitrary text in the
    ''' box.
    ''' </summary>
    Private Sub ChordsComboBoxInstruments_KeyUp(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim StrScratch As String = "Chords Instrument List"

        ' The test fails only when the text equals both the placeholder and StrInstrument, so in
        ' practice the text is almost always rewritten.
        If ChordsComboBoxInstruments.Text <> StrScratch Or ChordsComboBoxInstruments.Text <> StrInstrument Then

            ' With no instrument chosen yet, StrInstrument is empty and the placeholder is shown
            ' instead.
            If StrInstrument <> "" Then

                ' Clearing Text first makes SelectedText become the whole content; both steps
                ' change the text and so run the TextChanged handler.
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrInstrument

            Else
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrScratch
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same restoring logic as the KeyUp handler, run on each character key; it takes EventArgs so
    ''' it can bind to KeyPressEventHandler through relaxed delegate conversion.
    ''' </summary>
    Private Sub ChordsComboBoxInstruments_KeyPress(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim StrScratch As String = "Chords Instrument List"

        If ChordsComboBoxInstruments.Text <> StrScratch Or ChordsComboBoxInstruments.Text <> StrInstrument Then

            If StrInstrument <> "" Then

                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrInstrument

            Else
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrScratch
            End If

        End If


    End Sub

    ''' <summary>
    ''' Counterpart of the solo handler: an exact match sets StrInstrument and Instrument2InMemory
    ''' and calls ChangeInstrumentChords. StrInstrument is the value the key handlers restore.
    ''' </summary>
    Private Sub ChordsComboBoxInstruments_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim StrScratch As String = "Chords Instrument List"
        Dim ProcuraOK As Boolean = False

        If ChordsComboBoxInstruments.Text <> StrScratch Then

            For i = 0 To ChordsComboBoxInstruments.Items.Count - 1

                ' Only a full item string matches; the intermediate empty text set by the key
                ' handlers finds nothing and leaves the state unchanged.
                If ChordsComboBoxInstruments.Text = ChordsComboBoxInstruments.Items(i).ToString Then

                    ' For "040 Violin", Val of "040" gives 40, which is passed to
                    ' ChangeInstrumentChords below.
                    Instrument2InMemory = Val(Mid(ChordsComboBoxInstruments.Text.ToString, 1, 3)) 'Retira o Nr. do Instrumento do Str
                    StrInstrument = ChordsComboBoxInstruments.Text
                    Instrument2InMemory = Val(Mid(StrInstrument, 1, 3))

                    ChangeInstrumentChords(Instrument2InMemory)

                    LblInstrumInfo.Text = StrInstrument

                    LblcomboInfo.Text = Instrument2InMemory.ToString

                    ProcuraOK = True

                End If

            Next i

        Else

            If ProcuraOK = False Then
                ChordsComboBoxInstruments.Text = StrScratch
            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws a three-note chord whose arguments are column indexes into MemóriaPauta. It returns
    ''' True after drawing, False when any index is zero or negative, and False after showing a
    ''' message if an error occurs.
    ''' </summary>
    Private Function AfixaçãoEmPautaAcordesTernáriosEmBloco(ByVal Ternário1 As Integer, ByVal Ternário2 As Integer, ByVal Ternário3 As Integer) As Boolean

        ' An error jumps to ErrorHandler, which shows the message; Exit Function then returns the
        ' Boolean default, False.
        On Error GoTo ErrorHandler

        Dim MemPautaPosXnaMem As Integer = (CoordenadaXInf - 40) / 20

        Dim EspassamentoEntreNotasMultMemória As Integer = EspassamentoEntreNotas * MemMáxima

        'Calcular o multiplo de biblioteca *

        Dim CalculoMultiplo As Integer = Math.Floor(CoordenadaXInf / EspassamentoEntreNotasMultMemória)

        'Calcular o resto da divisão *

        Dim RestoEntreCalculoMultiploEspassMemória As Integer = CoordenadaXInf - (EspassamentoEntreNotasMultMemória * CalculoMultiplo)

        ' Column 0 can never be a chord note: (0, 4, 7) returns False without drawing.
        If Ternário1 <= 0 = True Or Ternário2 <= 0 = True Or Ternário3 <= 0 = True Then

            Return False

        Else

            ' Row 2 of each note's column holds the Y coordinate used for placement.
            Dim YNotasSus(2) As Integer

            YNotasSus(0) = MemóriaPauta.Rows(2).Cells(Ternário1).Value

            YNotasSus(1) = MemóriaPauta.Rows(2).Cells(Ternário2).Value

            YNotasSus(2) = MemóriaPauta.Rows(2).Cells(Ternário3).Value

            Dim YNotasBem(2) As Integer

            YNotasBem(0) = MemóriaPauta.Rows(5).Cells(Ternário1).Value

            YNotasBem(1) = MemóriaPauta.Rows(5).Cells(Ternário2).Value

            YNotasBem(2) = MemóriaPauta.Rows(5).Cells(Ternário3).Value

            Dim NotesStr(2) As String

            ' The column name supplies the sharp marker: a name starting with "#" marks a sharp.
            NotesStr(0) = MemóriaPauta.Columns(Ternário1).Name

            NotesStr(1) = MemóriaPauta.Columns(Ternário2).Name

            NotesStr(2) = MemóriaPauta.Columns(Ternário3).Name

            Dim AcidentesStr(2) As String

            ' Row 3 holds the flat marker; a Nothing value there raises an error, which is caught
            ' by ErrorHandler.
            AcidentesStr(0) = MemóriaPauta.Rows(3).Cells(Ternário1).Value.ToString

            AcidentesStr(1) = MemóriaPauta.Rows(3).Cells(Ternário2).Value.ToString

            AcidentesStr(2) = MemóriaPauta.Rows(3).Cells(Ternário3).Value.ToString

            Dim AcidentesBooleanoSus(2) As Boolean

            AcidentesBooleanoSus(0) = Mid(NotesStr(0), 1, 1) = "#"
            AcidentesBooleanoSus(1) = Mid(NotesStr(1), 1, 1) = "#"
            AcidentesBooleanoSus(2) = Mid(NotesStr(2), 1, 1) = "#"

            Dim AcidentesBooleanoBem(2) As Boolean

            AcidentesBooleanoBem(0) = Mid(AcidentesStr(0), 1, 1) = "b"
            AcidentesBooleanoBem(1) = Mid(AcidentesStr(1), 1, 1) = "b"
            AcidentesBooleanoBem(2) = Mid(AcidentesStr(2), 1, 1) = "b"

            ' Sharp mode, or an unset mode, keeps only the sharps and clears every flat flag, so
            ' each note has at most one accidental.
            If Acidentes = "Sustenidos" Or Acidentes = "" Then

                AcidentesBooleanoSus(0) = Mid(NotesStr(0), 1, 1) = "#"
                AcidentesBooleanoSus(1) = Mid(NotesStr(1), 1, 1) = "#"
                AcidentesBooleanoSus(2) = Mid(NotesStr(2), 1, 1) = "#"
                AcidentesBooleanoBem(0) = False
                AcidentesBooleanoBem(1) = False
                AcidentesBooleanoBem(2) = False


            End If

            ' Flat mode is the mirror case: flats come from row 3 and sharp flags are cleared.
            If Acidentes = "Bemóis" Then
                AcidentesBooleanoBem(0) = Mid(AcidentesStr(0), 1, 1) = "b"
                AcidentesBooleanoBem(1) = Mid(AcidentesStr(1), 1, 1) = "b"
                AcidentesBooleanoBem(2) = Mid(AcidentesStr(2), 1, 1) = "b"

                AcidentesBooleanoSus(0) = False
                AcidentesBooleanoSus(1) = False
                AcidentesBooleanoSus(2) = False

            End If

            ' Any other mode only warns; the chord is still drawn with the flags first computed,
            ' where a note may carry both flags.
            If Acidentes <> "Bemóis" And Acidentes <> "Sustenidos" And Acidentes <> "" Then

                MsgBox("Erro no modo de acidentar  as  notas ...click em -#- ou -b- ")

            End If

            ' Only the X coordinate, the row-2 Y values and the two flags per note are passed on;
            ' drawing and storage happen in the callee.
            ColocaçãoEmBlocoDosAcordesTernários(CoordenadaXInf, YNotasSus(0), AcidentesBooleanoSus(0), AcidentesBooleanoBem(0), YNotasSus(1), AcidentesBooleanoSus(1), AcidentesBooleanoBem(1), YNotasSus(2), AcidentesBooleanoSus(2), AcidentesBooleanoBem(2))

        End If

        ' Reached only after a successful draw, and it also keeps execution from falling into
        ' ErrorHandler.
        Return True

ErrorHandler:
        ' Error-handling routine.
        MsgBox("Detectado um erro na Function AfixaçãoEmPautaAcordesTernários...." & ErrorToString())

        Exit Function

    End Function

    ''' <summary>
    ''' Four-note version of the ternary routine with the same guard, mode rules and return values;
    ''' the fourth index goes through the same lookups.
    ''' </summary>
    Private Function AfixaçãoEmPautaAcordesQuaternáriosEmBloco(ByVal Quaternário1 As Integer, ByVal Quaternário2 As Integer, ByVal Quaternário3 As Integer, ByVal Quaternário4 As Integer) As Boolean

        On Error GoTo ErrorHandler

        Dim MemPautaPosXnaMem As Integer = (CoordenadaXInf - 40) / 20

        Dim EspassamentoEntreNotasMultMemória As Integer = EspassamentoEntreNotas * MemMáxima

        'Calcular o multiplo de biblioteca *

        Dim CalculoMultiplo As Integer = Math.Floor(CoordenadaXInf / EspassamentoEntreNotasMultMemória)

        'Calcular o resto da divisão *

        Dim RestoEntreCalculoMultiploEspassMemória As Integer = CoordenadaXInf - (EspassamentoEntreNotasMultMemória * CalculoMultiplo)

        ' A single index of zero or less rejects the whole chord.
        If Quaternário1 <= 0 = True Or Quaternário2 <= 0 = True Or Quaternário3 <= 0 = True Or Quaternário4 <= 0 = True Then

            Return False

        Else

            ' Arrays sized 3 hold indexes 0 to 3, one per note.
            Dim YNotasSus(3) As Integer

            YNotasSus(0) = MemóriaPauta.Rows(2).Cells(Quaternário1).Value

            YNotasSus(1) = MemóriaPauta.Rows(2).Cells(Quaternário2).Value

            YNotasSus(2) = MemóriaPauta.Rows(2).Cells(Quaternário3).Value

            YNotasSus(3) = MemóriaPauta.Rows(2).Cells(Quaternário4).Value

            Dim YNotasBem(3) As Integer

            YNotasBem(0) = MemóriaPauta.Rows(5).Cells(Quaternário1).Value

            YNotasBem(1) = MemóriaPauta.Rows(5).Cells(Quaternário2).Value

            YNotasBem(2) = MemóriaPauta.Rows(5).Cells(Quaternário3).Value

            YNotasBem(3) = MemóriaPauta.Rows(5).Cells(Quaternário4).Value

            Dim NotesStr(3) As String

            NotesStr(0) = MemóriaPauta.Columns(Quaternário1).Name

            NotesStr(1) = MemóriaPauta.Columns(Quaternário2).Name

            NotesStr(2) = MemóriaPauta.Columns(Quaternário3).Name

            NotesStr(3) = MemóriaPauta.Columns(Quaternário4).Name

            Dim AcidentesStr(3) As String

            AcidentesStr(0) = MemóriaPauta.Rows(3).Cells(Quaternário1).Value.ToString

            AcidentesStr(1) = MemóriaPauta.Rows(3).Cells(Quaternário2).Value.ToString

            AcidentesStr(2) = MemóriaPauta.Rows(3).Cells(Quaternário3).Value.ToString

            AcidentesStr(3) = MemóriaPauta.Rows(3).Cells(Quaternário4).Value.ToString

            Dim AcidentesBooleanoSus(3) As Boolean

            AcidentesBooleanoSus(0) = Mid(NotesStr(0), 1, 1) = "#"
            AcidentesBooleanoSus(1) = Mid(NotesStr(1), 1, 1) = "#"
            AcidentesBooleanoSus(2) = Mid(NotesStr(2), 1, 1) = "#"
            AcidentesBooleanoSus(3) = Mid(NotesStr(3), 1, 1) = "#"

            Dim AcidentesBooleanoBem(3) As Boolean

            AcidentesBooleanoBem(0) = Mid(AcidentesStr(0), 1, 1) = "b"
            AcidentesBooleanoBem(1) = Mid(AcidentesStr(1), 1, 1) = "b"
            AcidentesBooleanoBem(2) = Mid(AcidentesStr(2), 1, 1) = "b"
            AcidentesBooleanoBem(3) = Mid(AcidentesStr(3), 1, 1) = "b"

            ' The same mode rules as the ternary routine: sharp or unset mode clears all four flat
            ' flags.
            If Acidentes = "Sustenidos" Or Acidentes = "" Then

                AcidentesBooleanoSus(0) = Mid(NotesStr(0), 1, 1) = "#"
                AcidentesBooleanoSus(1) = Mid(NotesStr(1), 1, 1) = "#"
                AcidentesBooleanoSus(2) = Mid(NotesStr(2), 1, 1) = "#"
                AcidentesBooleanoSus(3) = Mid(NotesStr(3), 1, 1) = "#"
                AcidentesBooleanoBem(0) = False
                AcidentesBooleanoBem(1) = False
                AcidentesBooleanoBem(2) = False
                AcidentesBooleanoBem(3) = False

            End If

            If Acidentes = "Bemóis" Then
                AcidentesBooleanoBem(0) = Mid(AcidentesStr(0), 1, 1) = "b"
                AcidentesBooleanoBem(1) = Mid(AcidentesStr(1), 1, 1) = "b"
                AcidentesBooleanoBem(2) = Mid(AcidentesStr(2), 1, 1) = "b"
                AcidentesBooleanoBem(3) = Mid(AcidentesStr(3), 1, 1) = "b"

                AcidentesBooleanoSus(0) = False
                AcidentesBooleanoSus(1) = False
                AcidentesBooleanoSus(2) = False
                AcidentesBooleanoSus(3) = False


            End If

            ' An unknown mode warns but still places the chord.
            If Acidentes <> "Bemóis" And Acidentes <> "Sustenidos" And Acidentes <> "" Then

                MsgBox("Erro no modo de acidentar  as  notas ...click em -#- ou -b- ")

            End If


            ' Passes X, then Y and the sharp and flat flags for each of the four notes in order.
            ColocaçãoEmBlocoDosAcordesQuaternários(CoordenadaXInf, YNotasSus(0), AcidentesBooleanoSus(0), AcidentesBooleanoBem(0), YNotasSus(1), AcidentesBooleanoSus(1), AcidentesBooleanoBem(1), YNotasSus(2), AcidentesBooleanoSus(2), AcidentesBooleanoBem(2), YNotasSus(3), AcidentesBooleanoSus(3), AcidentesBooleanoBem(3))

        End If

        Return True

' Errors in any lookup, including a Nothing cell, end here and the function returns False.
ErrorHandler:
        ' Error-handling routine.

        MsgBox("Detectado um erro na Function AfixaçãoEmPautaAcordesQuaternáriosEmBloco...." & ErrorToString())

        Exit Function

    End Function

    ''' <summary>
    ''' Draws three note heads with optional accidentals onto a copy of the staff background, saves
    ''' that copy in the bitmap memory, scrolls the panel to follow X, and offers to restart at the
    ''' staff's end. The CoordenadaXInf parameter shadows the field of the same name inside this
    ''' method.
    ''' </summary>
    Public Sub ColocaçãoEmBlocoDosAcordesTernários(ByVal CoordenadaXInf As Integer, ByVal CoordenadaYSusChords0 As Integer, ByVal AcidSus0 As Boolean, ByVal AcidBem0 As Boolean, ByVal CoordenadaYSusChords1 As Integer, ByVal AcidSus1 As Boolean, ByVal AcidBem1 As Boolean, ByVal CoordenadaYSusChords2 As Integer, ByVal AcidSus2 As Boolean, ByVal AcidBem2 As Boolean)

        ' Icon heights are used to center each glyph vertically on its note's Y coordinate.
        Dim SemiBreveYsize As Integer = My.Resources._001nCSSemiBreve.Height

        Dim SusYsize As Integer = My.Resources._000wSSSus.Height

        ' For X = 100, spacing 20, Y = 200 and a 32-pixel icon, the note head is drawn at (120,
        ' 184); the Double from the division is converted back to Integer.
        Dim NecCoord0 As Point = New Point(CoordenadaXInf + EspassamentoEntreNotas, CoordenadaYSusChords0 - (SemiBreveYsize / 2))
        ' The accidental sits 5 pixels left of the note head at the same vertical center.
        Dim NecCoordSus0 As Point = New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CoordenadaYSusChords0 - (SusYsize / 2))

        Dim NecCoord1 As Point = New Point(CoordenadaXInf + EspassamentoEntreNotas, CoordenadaYSusChords1 - (SemiBreveYsize / 2))
        Dim NecCoordSus1 As Point = New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CoordenadaYSusChords1 - (SusYsize / 2))

        Dim NecCoord2 As Point = New Point(CoordenadaXInf + EspassamentoEntreNotas, CoordenadaYSusChords2 - (SemiBreveYsize / 2))
        Dim NecCoordSus2 As Point = New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CoordenadaYSusChords2 - (SusYsize / 2))


        ' Note heads are drawn in 24 by 32 boxes (the rectangleSusDst rectangles) and accidentals
        ' in 20 by 20 boxes (the rectangleSzDst rectangles).
        Dim NecSzSus = New Size(24, 32)

        Dim NecSz = New Size(20, 20)

        Dim rectangleSusDst0 As Rectangle = New Rectangle(NecCoord0, NecSzSus)
        Dim rectangleSzDst0 As Rectangle = New Rectangle(NecCoordSus0, NecSz)

        Dim rectangleSusDst1 As Rectangle = New Rectangle(NecCoord1, NecSzSus)
        Dim rectangleSzDst1 As Rectangle = New Rectangle(NecCoordSus1, NecSz)

        Dim rectangleSusDst2 As Rectangle = New Rectangle(NecCoord2, NecSzSus)
        Dim rectangleSzDst2 As Rectangle = New Rectangle(NecCoordSus2, NecSz)

        ' Memory slot from X: with X = 140 the slot is (140 - 40) / 20 = 5; fractional results are
        ' rounded when converted to Integer.
        Dim MemPautaPosXnaMem As Integer = (CoordenadaXInf - 40) / 20

        ' One memory period spans EspassamentoEntreNotas times MemMáxima pixels; the remainder of
        ' X within that period picks a slot once X passes the last index.
        Dim EspassamentoEntreNotasMultMemória As Integer = EspassamentoEntreNotas * MemMáxima

        'Calcular o multiplo de biblioteca *

        Dim CalculoMultiplo As Integer = Math.Floor(CoordenadaXInf / EspassamentoEntreNotasMultMemória)

        'Calcular o resto da divisão *

        Dim RestoEntreCalculoMultiploEspassMemória As Integer = CoordenadaXInf - (EspassamentoEntreNotasMultMemória * CalculoMultiplo)

        ' Drawing goes onto a new copy of the background, so the shown image is replaced only
        ' after the drawing succeeds.
        Dim NewPauta As Bitmap = New Bitmap(PautaPictureBox.BackgroundImage)

        ' The Graphics object is disposed in the Finally block, whatever the outcome.
        Dim ThisGrafPortion As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(NewPauta)

        With ThisGrafPortion

            Try

                .SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

                .CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

                ' Each note takes exactly one branch for its flag pair: sharp plus head, flat plus
                ' head, or head alone. The accidental is drawn first so the head paints over any
                ' overlap.
                If AcidSus0 = True And AcidBem0 = False Then

                    .DrawIcon(My.Resources._000wSSSus, rectangleSzDst0)
                    .DrawIcon(My.Resources._001nCSSemiBreve, rectangleSusDst0)

                End If

                ' Flat glyph in the same 20 by 20 box used for the sharp.
                If AcidSus0 = False And AcidBem0 = True Then

                    .DrawIcon(My.Resources._000wSSBem, rectangleSzDst0)
                    .DrawIcon(My.Resources._001nCSSemiBreve, rectangleSusDst0)

                End If

                ' A note with both flags set matches none of the three branches and is not drawn.
                If AcidSus0 = False And AcidBem0 = False Then

                    .DrawIcon(My.Resources._001nCSSemiBreve, rectangleSusDst0)
                End If

                ' Same three cases for the second note.
                If AcidSus1 = True And AcidBem1 = False Then

                    .DrawIcon(My.Resources._000wSSSus, rectangleSzDst1)
                    .DrawIcon(My.Resources._001nCSSemiBreve, rectangleSusDst1)

                End If

                If AcidSus1 = False And AcidBem1 = True Then

                    .DrawIcon(My.Resources._000wSSBem, rectangleSzDst1)
                    .DrawIcon(My.Resources._001nCSSemiBreve, rectangleSusDst1)

                End If

                If AcidSus1 = False And AcidBem1 = False Then

                    .DrawIcon(My.Resources._001nCSSemiBreve, rectangleSusDst1)
                End If

                ' Same three cases for the third note.
                If AcidSus2 = True And AcidBem2 = False Then

                    .DrawIcon(My.Resources._000wSSSus, rectangleSzDst2)
                    .DrawIcon(My.Resources._001nCSSemiBreve, rectangleSusDst2)

                End If

                If AcidSus2 = False And AcidBem2 = True Then

                    .DrawIcon(My.Resources._000wSSBem, rectangleSzDst2)
                    .DrawIcon(My.Resources._001nCSSemiBreve, rectangleSusDst2)

                End If

                If AcidSus2 = False And AcidBem2 = False Then

                    .DrawIcon(My.Resources._001nCSSemiBreve, rectangleSusDst2)
                End If

                ' The finished copy becomes the visible staff before it is stored.
                PautaPictureBox.BackgroundImage = NewPauta

                ' Direct slot while the index fits 0 to MemMáxima - 1. With spacing 20 and
                ' MemMáxima 50, X = 1140 gives index 55, so the else branch uses 1140 mod 1000 =
                ' 140 and slot 7.
                If MemPautaPosXnaMem <= MemMáxima - 1 Then

                    BitmapMemPautaInf(MemPautaPosXnaMem) = NewPauta

                    MemPauta = MemPautaPosXnaMem

                Else

                    ' The slot is the remainder divided by 20, and MemPauta records the same slot.
                    BitmapMemPautaInf(RestoEntreCalculoMultiploEspassMemória / 20) = NewPauta

                    MemPauta = RestoEntreCalculoMultiploEspassMemória / 20

                End If


            Catch ex As Exception

            Finally

                ' Any exception in drawing or storing is caught without a message, and the
                ' Graphics is still released here.
                ThisGrafPortion.Dispose()

            End Try

        End With

        ' Keeps the chord in view: X = 900 scrolls to 700, capped at the scroll maximum.
        If CoordenadaXInf > 500 Then
            FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXInf - 200, FlLayPanel.HorizontalScroll.Maximum)

        End If

        ' Scrolls back when the chord lies left of the visible area.
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then
            FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        End If

        ' At or past the scroll maximum the staff is full; answering Yes clears it, and answering
        ' No leaves it as it is.
        If CoordenadaXInf >= FlLayPanel.HorizontalScroll.Maximum Then

            Dim Opção As MsgBoxResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "SE RESPONDER SIM VAI APAGAR A PAUTA")

            If Opção = MsgBoxResult.Yes Then

                ' Rebuilds the empty staff, discarding everything drawn so far.
                ReconstruçãoDaPautaVazia()

            End If

        End If


    End Sub

End Class
