' Builds and runs the main window of a music-writing program. The Load handler first opens a
' separate loading form with a progress bar. It then calls the builder routines in a fixed order
' (menu, form settings, the two scrolling panels, buttons, grids, keyboards, combo boxes, staff
' and tooltips), advancing the bar after each group. The main form is shown only when the bar
' reaches its maximum. The KeyDown and KeyUp handlers share ListKeyPress, ModeKeysDown and
' KeyChordsName: KeyDown plays a note or chord and records the key, and KeyUp silences it, forgets
' the key and restores the key label's colour.
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading.Thread


Partial Public Class SongWriter
    Inherits Form

#Region "Declarations and Objects"

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Dim WithEvents GoBackInf As Button

    Dim WithEvents ManualClearBtn As Button

    Dim WithEvents ManualRedrawBtn As Button

    Dim WithEvents ManualReset As Button

    Dim WithEvents SusOrBemois As Button

    Dim WithEvents BemoisOrSus As Button

    Dim WithEvents LabelNewNote As Label

    Dim WithEvents FlNotePanel As FlowLayoutPanel

    Dim WithEvents InfoNoteLaBel As Label

    Dim WithEvents frmProgressBar As Form

    Dim WithEvents MyProgressBar As ProgressBar

    Public WithEvents PautaPictureBox As PictureBox

    Public WithEvents MemóriaPauta As DataGridView

    Public WithEvents DataShow As DataGridView

#End Region

#Region "SongWriter_Load Event"


    ''' <summary>
    ''' The progress bar counts in steps of 50 up to 500. The direct PerformStep below brings it to
    ''' 50, and the nine ProBarProgression calls that follow add 450, so the last call reaches
    ''' exactly 500 and the check near the end passes. Adding or removing a builder group without
    ''' adjusting these calls would leave the form hidden or stop the bar early.
    ''' </summary>
    Private Sub SongWriter_Load(sender As Object, e As EventArgs)

        ' Any runtime error in any builder jumps to the handler, so the remaining steps are
        ' skipped and the form is never made visible by the code at the end.
        On Error GoTo ErrorHandler

        ' Only warns when the two counts differ; loading continues either way.
        If IconsCollection.Count <> IconNames.Count Then

            MsgBox("A colecção de itens " & IconsCollection.Count & " e a matriz com os seus  nomes divergem " & IconNames.Count)

        End If

        Me.AllowTransparency = True

        ' Layout stays suspended until the ResumeLayout call below, which runs only when the bar
        ' is full.
        SuspendLayout()
        Application.EnableVisualStyles()
        Me.Visible = False
        Me.IsMdiContainer = False

        ' Also handles frmProgressBar.Load, but it is called directly here so the bar exists
        ' (value 0) before the first PerformStep.
        ContruçãoDaProgressBarEmNovoForm()
        frmProgressBar.PerformAutoScale()
        MyProgressBar.PerformStep()
        ImplementaçãoDeMenuStrip()
        ConfiguraçãoDoFormPrincipal()

        PainelDeDeslizamentoHorizontalSuperior()
        PainelDeDeslizamentoHorizontalInferior()
        ProBarProgression()

        ConstruçãoDeVáriosObjectos()
        ProBarProgression()

        ' Must run before VisualizaçãoDoMotorPrincipal, because DataShow copies MemóriaPauta's
        ' column count.
        ConstruçãoDoMotorPrincipal()
        VisualizaçãoDoMotorPrincipal()
        ProBarProgression()

        CreateMusicalKeyBoard()
        CreateChordsKeyBoard()
        CreateOctaveButtons()
        CreateChordsButtons()
        ProBarProgression()

        CreateComboBoxSoloInstruments()
        CreateComboBoxChordsInstruments()
        CreateButtonsSwicht()
        ProBarProgression()

        CreatePanelPautaWithPictureBox()
        ProBarProgression()

        ' Both routines work on MemóriaPauta, whose columns were created by
        ' ConstruçãoDoMotorPrincipal earlier.
        ConstruindoMemóriaPautaComSustenidos()
        AdicionandoLinhasMemóriaPautaComBemóis()
        ProBarProgression()

        MostroárioMusical()

        ProBarProgression()
        ComandosParaGerirEscritaNaPauta()

        LoadTooltips()

        ' Device id -1 is the MIDI mapper in the Windows multimedia API, and no callback is given;
        ' the handle is stored in hMidiOut for later output calls.
        NativeMethods.midiOutOpen(hMidiOut, -1, IntPtr.Zero, IntPtr.Zero, 0)

        ApresentaçãoBoolean = True
        ApresentaçõesNaRichtextBox()

        ProBarProgression()

        If MyProgressBar.Value >= MyProgressBar.Maximum Then

            MyProgressBar.Dispose()
            frmProgressBar.Close()

            Me.ResumeLayout(False)
            Me.Visible = True

            ' Set back to 1 because the final ProBarProgression call has just incremented it on
            ' reaching the maximum.
            CountLoops = 1
            Me.VerticalScroll.Value = 0

        End If

        Exit Sub
ErrorHandler:
        MsgBox("Erro detectado no Load do projecto :    " & ErrorToString())
    End Sub

#End Region

#Region "SongWriter_KeyDown Event"

    ''' <summary>
    ''' Holding a key makes Windows repeat KeyDown. The key code is added to ListKeyPress at the end
    ''' and removed in KeyUp, so a held key sounds once. Keys that Key maps to 0 are ignored and
    ''' never added to the list.
    ''' </summary>
    Private Sub SongWriter_KeyDown(sender As Object, e As KeyEventArgs)

        If ListKeyPress.Contains(e.KeyCode) Then
            Exit Sub
        End If

        If Key(e.KeyCode) = 0 Then
            Exit Sub
        End If

        ' An empty mode is treated as Solo. The note is named, the upper X coordinate advances by
        ' one note spacing, Y is derived from the note, and then the note plays.
        If ModeKeysDown = "Solo" Or ModeKeysDown = "" Then

            DesignaçãoDaNotaPianoSup(KeySolo(e.KeyCode))
            CoordenadaXSup += EspassamentoEntreNotas
            ObtençãoCoordenadaYSup(NotaSolo, CoordenadaXSup)
            PlayMusicalNote(KeySolo(e.KeyCode), VolumeKey, Octave)

        ElseIf ModeKeysDown = "Chords" Then

            ' Scans chord labels 1 to 11 for the grey (150,150,150) highlight, and the last
            ' highlighted label wins. If none is highlighted, KeyChordsName keeps its previous
            ' value, because it is not cleared here.
            Dim Indexblc As Integer
            For Indexblc = 1 To 11
                If lblChords(Indexblc).BackColor = Color.FromArgb(150, 150, 150) Then
                    KeyChordsName = lblChords(Indexblc).Text
                End If
            Next

            ' A real chord name goes to the chord key handler. "Chors =0" means no chord is
            ' selected, so a single note from the chord keyboard is placed on the lower staff and
            ' played.
            If KeyChordsName <> "" And KeyChordsName <> "Chors =0" Then
                VerifyChordsExist = True

                lblChordsWithKey_KeyDown(sender, e)

            ElseIf KeyChordsName <> "" And KeyChordsName = "Chors =0" Then
                ' KeyUp reads this flag to decide whether to silence a single chord-keyboard note.
                VerifyChordsExist = False

                DesignaçãoDaNotaPianoInf(KeyChords(e.KeyCode))
                CoordenadaXInf += EspassamentoEntreNotas
                ObtençãoCoordenadaYInf(NotaChords, CoordenadaXInf)
                PlayMusicalChords(KeyChords(e.KeyCode), VolumeKey, Octave)

            Else
                MsgBox("New Mystery... ")
            End If

        End If

        ' Reached for every mapped key in any mode, including modes other than Solo, "" and
        ' Chords, where nothing is played.
        ListKeyPress.Add(e.KeyCode)


    End Sub

#End Region

#Region "SongWriter_KeyUp Event"

    ''' <summary>
    ''' Mirrors KeyDown. It silences what was played, removes the key from ListKeyPress so the next
    ''' press plays again, and repaints the key label using Msg's note number. The note number
    ''' decides white or black through numKeysWhite and numKeysBlack.
    ''' </summary>
    Private Sub SongWriter_KeyUp(sender As Object, e As KeyEventArgs)

        ' As in KeyDown, an empty mode is released like Solo.
        If ModeKeysDown = "Solo" Or ModeKeysDown = "" Then

            OffMusicalNote(KeySolo(e.KeyCode), Octave)

            ListKeyPress.Remove(e.KeyCode)

            Try
                ' Any exception, for example an index outside lblMuscKey, is swallowed so that
                ' releasing a key never interrupts the user.
                If numKeysWhite.Contains(Msg.Note) And KeySolo(e.KeyCode) > 0 Then

                    lblMuscKey(Msg.Note).BackColor = Color.White

                ElseIf numKeysBlack.Contains(Msg.Note) And KeySolo(e.KeyCode) > 0 Then

                    lblMuscKey(Msg.Note).BackColor = Color.Black

                Else

                End If

            Catch ex As Exception
            End Try

        ElseIf ModeKeysDown = "Chords" Then


            ' Recomputes the chord name the same way as KeyDown, so a highlight changed between
            ' press and release changes which branch runs.
            Dim Indexblc As Integer
            For Indexblc = 1 To 11
                If lblChords(Indexblc).BackColor = Color.FromArgb(150, 150, 150) Then
                    KeyChordsName = lblChords(Indexblc).Text
                End If
            Next


            If KeyChordsName <> "" And KeyChordsName <> "Chors =0" Then
                VerifyChordsExist = True

                lblChordsWithKey_KeyUp(sender, e)

            Else

                ' False was set by KeyDown's "Chors =0" path, so the single note from the chord
                ' keyboard is turned off.
                If VerifyChordsExist = False Then

                    OffMusicalNoteChords(KeyChords(e.KeyCode), Octave)

                Else

                    MsgBox("New ....Mystery")

                End If

            End If

            ' In Chords mode the key leaves the list on either branch. In modes other than Solo,
            ' "" and Chords, KeyUp removes nothing.
            ListKeyPress.Remove(e.KeyCode)

            Try
                If numKeysWhite.Contains(Msg.NoteChords) And KeyChords(e.KeyCode) > 0 Then

                    lblChordscKey(Msg.NoteChords).BackColor = Color.White

                ElseIf numKeysBlack.Contains(Msg.NoteChords) And KeyChords(e.KeyCode) > 0 Then

                    lblChordscKey(Msg.NoteChords).BackColor = Color.Black

                Else

                End If

            Catch ex As Exception
            End Try

        End If

    End Sub
#End Region

#Region "ConfiguraçãoDoFormPrincipal() Sub"

    ''' <summary>
    ''' The title uses ProductName plus the major version when the assembly has a title, otherwise
    ''' the assembly name without extension. KeyPreview lets the form receive key events before the
    ''' focused control, which the keyboard handlers depend on.
    ''' </summary>
    Private Sub ConfiguraçãoDoFormPrincipal()

        Dim AppVersion As String

        If My.Application.Info.Title <> "" Then

            AppVersion = My.Application.Info.ProductName & "  " & String.Format("Versão {0}", My.Application.Info.Version.Major.ToString)
        Else

            AppVersion = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)

        End If

        Me.AutoScroll = True
        Me.VerticalScroll.Enabled = True
        Me.HorizontalScroll.Visible = False

        Me.KeyPreview = True
        Me.BackColor = Color.FromArgb(40, 40, 40)

        Me.Size = New Point(840, 575)
        Me.Text = AppVersion & "   Revision 020  By Jaltebex   "
        Me.MaximizeBox = False
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        ' Centres the window horizontally and raises it 50 pixels above vertical centre. On a
        ' 1920x1080 screen with an 840x575 form: X = (1920-840)/2 = 540, and Y = CInt(252.5) - 50
        ' = 252 - 50 = 202 (CInt rounds half to even).
        Me.SetBounds((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2, CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2) - 50, Me.Width, Me.Height)

        Me.VerticalScroll.Value = 0

    End Sub

#End Region

#Region "GetAssemblyFileVersion Function"

    ''' <summary>
    ''' The argument's incoming value is never read; it is overwritten with the first
    ''' AssemblyFileVersionAttribute found and returned. With no such attribute the loop ends and an
    ''' exception is thrown.
    ''' </summary>
    Public Function GetAssemblyFileVersion(ByVal MyVersion As String) As String

        Dim thisAssembly As [Assembly] = System.Reflection.[Assembly].GetExecutingAssembly()

        For Each attr As Attribute In thisAssembly.GetCustomAttributes(False)

            If TypeOf attr Is AssemblyFileVersionAttribute Then

                Dim AVA As AssemblyFileVersionAttribute = CType(attr, AssemblyFileVersionAttribute)

                MyVersion = AVA.Version

                Return MyVersion

            End If

        Next

        Throw New TargetInvocationException(New KeyNotFoundException("Cannot find custom attribute 'AssemblyFileVersionAttribute'"))

    End Function

#End Region

#Region "PainelDeDeslizamentoHorizontalSuperior Sub"

    ''' <summary>
    ''' Sets up the hidden top panel FlLayPanel2 just below the menu strip, which holds the hidden
    ''' PautaRichTextBox (and later DataShow). It also places the visible CodeRichTextBox directly
    ''' on the form over the same area.
    ''' </summary>
    Private Sub PainelDeDeslizamentoHorizontalSuperior()

        'Resumo:
        'Painel de tamanho fixo onde surge na parte inferior uma barra
        'horizontal de deslocamento  in HorizontalScroll;
        'na parte interior um painel com o mesmo tamnho (x & y );
        'dentro dela surje um conteudo maior a height pode ser controlada.


        With FlLayPanel2
            .AutoScroll = True
            .VerticalScroll.Visible = False
            .HorizontalScroll.Enabled = True
            .HorizontalScroll.Visible = True
            .HorizontalScroll.SmallChange = 100
            .HorizontalScroll.LargeChange = 200
            .HorizontalScroll.Maximum = 10000
            .HorizontalScroll.Minimum = 0
            .BorderStyle = BorderStyle.FixedSingle
            .Location = New Point(5, MainMenuStrip.Height)
            .Size = New Point(800, 200)
            .FlowDirection = FlowDirection.TopDown
            .BackColor = Color.FromArgb(10, 10, 10)
            .Visible = False
        End With

        Me.Controls.Add(FlLayPanel2)

        If FlLayPanel2.Contains(PautaRichTextBox) Then

        End If
        With PautaRichTextBox
            .Clear()
            .BackColor = Color.Aquamarine
            .Height = AlturaDaPauta
            .Width = ComprimentoDaPauta
            .Location = FlLayPanel2.Location
            .ScrollBars = RichTextBoxScrollBars.None 'Força a desativação da scrollBar.
            .BorderStyle = BorderStyle.None
            .SelectionIndent = 1
            .Visible = False
        End With
        FlLayPanel2.Controls.Add(PautaRichTextBox)

        With CodeRichTextBox
            .BackColor = Color.PaleGoldenrod
            .Clear()
            .Width = 800
            .Height = 200
            ' Subtracting the form's current scroll offsets puts the box at logical position
            ' (5,25) even if the form is already scrolled.
            .Location = New Point(5 - Me.HorizontalScroll.Value, 25 - Me.VerticalScroll.Value)
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BorderStyle = BorderStyle.FixedSingle
            .Multiline = True
            .SelectionIndent = 30
            .SelectionHangingIndent = 3
            .SelectionRightIndent = 15
            .ScrollBars = RichTextBoxScrollBars.Both
            .AllowDrop = True
            .EnableAutoDragDrop = True
            .Visible = True
            .DetectUrls = True
        End With

        With Me
            .Controls.Add(CodeRichTextBox)
        End With

    End Sub

#End Region

#Region "PainelDeDeslizamentoHorizontalInferior Sub"

    ''' <summary>
    ''' Sets up the lower panel at y=305, whose horizontal scrollbar moves across PautaPictureBox.
    ''' The picture box is sized from the shared staff length and height, ComprimentoDaPauta and
    ''' AlturaDaPauta.
    ''' </summary>
    Private Sub PainelDeDeslizamentoHorizontalInferior()

        With FlLayPanel
            .AutoScroll = True
            .VerticalScroll.Visible = False
            .HorizontalScroll.SmallChange = 20
            .HorizontalScroll.LargeChange = 500
            .HorizontalScroll.Minimum = 0
            .HorizontalScroll.Maximum = 8000
            .BorderStyle = BorderStyle.FixedSingle
            .Location = New Point(5, 305)
            .Size = New Point(800, 245)
            .FlowDirection = FlowDirection.TopDown
            .BackColor = Color.FromArgb(10, 10, 10)
        End With
        Me.Controls.Add(FlLayPanel)

        With PautaPictureBox
            .Location = New Point(5, 305)
            .BackColor = Color.LightSkyBlue
            .Width = ComprimentoDaPauta
            .Height = AlturaDaPauta
            .BringToFront()
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BorderStyle = BorderStyle.FixedSingle
            .DoDragDrop(DrawMode.OwnerDrawVariable, DragDropEffects.All)
            .AllowDrop = True
        End With

        FlLayPanel.Controls.Add(PautaPictureBox)

    End Sub

#End Region

#Region "ConstruçãoDeVáriosObjectos Sub"

    ''' <summary>
    ''' LabelInfo2 starts hidden. The "#" and "b" buttons are each 25 pixels wide at x=240 and
    ''' x=265, so they sit edge to edge.
    ''' </summary>
    Private Sub ConstruçãoDeVáriosObjectos()

        'Label
        With LabelInfo2
            .Size = New Point(80, 20)
            .Location = New Point(150, 565)
            .Visible = False
            .ForeColor = Color.Black
            .BackColor = Color.Azure
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "?????"
        End With

        Me.Controls.Add(LabelInfo2)


        With SusOrBemois
            .Size = New Point(25, 20)
            .Location = New Point(240, 555)
            .Visible = True
            .ForeColor = Color.Black
            .BackColor = Color.Azure
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .TextAlign = ContentAlignment.TopCenter
            .Text = "#"
        End With

        Me.Controls.Add(SusOrBemois)

        With BemoisOrSus
            .Size = New Point(25, 20)
            .Location = New Point(265, 555)
            .Visible = True
            .ForeColor = Color.Black
            .BackColor = Color.Azure
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .TextAlign = ContentAlignment.TopCenter
            .Text = "b"
        End With

        Me.Controls.Add(BemoisOrSus)


    End Sub

#End Region

#Region "ConstruçãoDoMotorPrincipal Sub"

    ''' <summary>
    ''' MemóriaPauta gets one column per entry of OrdemDasNotasComSustenidos. It is 10000 pixels
    ''' wide inside a 350x100 auto-scrolling panel at y=850, and both grid and panel are hidden.
    ''' </summary>
    Private Sub ConstruçãoDoMotorPrincipal()

        With MemóriaPautaPanel
            .AutoScroll = True
            .VerticalScroll.Visible = True
            .HorizontalScroll.Visible = True
            .BorderStyle = BorderStyle.FixedSingle
            .Size = New Point(350, 100)
            .Location = New Point(15, 850)
            .FlowDirection = FlowDirection.TopDown
            .BackColor = Color.FromArgb(10, 10, 10)
            .Visible = False
        End With

        Me.Controls.Add(MemóriaPautaPanel)

        With MemóriaPauta
            .Location = New Point(15, 850)
            .Size = New Point(10000, 200)
            .Rows.Clear()
            .ColumnCount = OrdemDasNotasComSustenidos.Length
            .ColumnHeadersVisible = True

            Dim style As DataGridViewCellStyle = New DataGridViewCellStyle
            style.BackColor = Color.Beige
            style.Font = New Font("Verdana", 8, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle = style
            .Visible = False

        End With

        MemóriaPautaPanel.Controls.Add(MemóriaPauta)

    End Sub
#End Region

#Region "VisualizaçãoDoMotorPrincipal Sub"

    ''' <summary>
    ''' DataShow takes its column count from MemóriaPauta, so it gets zero columns if MemóriaPauta
    ''' has not been configured yet. It is hidden and sits in FlLayPanel2 with the text staff.
    ''' </summary>
    Private Sub VisualizaçãoDoMotorPrincipal()

        If FlLayPanel2.Contains(DataShow) Then

        End If
        With DataShow
            .BorderStyle = BorderStyle.FixedSingle
            .Size = New Point(10000, 200)
            .Location = FlLayPanel2.Location
            .ForeColor = Color.Black
            .Rows.Clear()
            .ColumnCount = MemóriaPauta.ColumnCount
            .ColumnHeadersVisible = True

            Dim style As DataGridViewCellStyle = New DataGridViewCellStyle
            style.BackColor = Color.Beige
            style.Font = New Font("Verdana", 8, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle = style
            .Visible = False
        End With

        FlLayPanel2.Controls.Add(DataShow)

    End Sub

#End Region

#Region " SongWriter_OnClosing Sub "

    'Resumo:
    'Destruir objectos


    Private Sub SongWriter_OnClosing(ByVal sender As Object, ByVal e As EventArgs)
        ' The End statement that follows stops the whole program at once.
        MyBase.Finalize()
        End
    End Sub
#End Region

#Region "Controll Create Progress"

#Region " ContruçãoDaProgressBarEmNovoForm Sub"

    ''' <summary>
    ''' Places the loading form at the top-left of the primary screen's working area. The title
    ''' shows Value/5 as a percentage, because a Maximum of 500 divided by 5 gives 100.
    ''' </summary>
    Private Sub ContruçãoDaProgressBarEmNovoForm() Handles frmProgressBar.Load

        With frmProgressBar
            .Width = 500
            .Height = 50
            .Enabled = True
            .Visible = True
            .Location = New Point(Screen.PrimaryScreen.WorkingArea.Left, Screen.PrimaryScreen.WorkingArea.Top)
            .FormBorderStyle = FormBorderStyle.FixedSingle
            .Visible = True
            .Text = "Loading...(IF NOT USE MOUSE)..........  " & MyProgressBar.Value / 5 & " %"
        End With

        With MyProgressBar
            .Dock = DockStyle.Top
            .Width = 500
            .Height = 50
            .Style = ProgressBarStyle.Blocks
            .Minimum = 0
            .Maximum = 500
            .Step = 50
            .Value = 0
            .Visible = True
        End With

        frmProgressBar.Controls.Add(MyProgressBar)

    End Sub

#End Region


#Region " ProBarProgression Sub"

    ''' <summary>
    ''' Each call advances 50, so the title shows 10% more each time, for example a value of 250
    ''' shows "50 %". Sleep(100) blocks the UI thread, so the nine calls in Load add about 0.9
    ''' seconds. CountLoops increases only on the call that reaches the maximum.
    ''' </summary>
    Private Sub ProBarProgression()

        MyProgressBar.PerformStep()

        frmProgressBar.Text = "Loading..." & MyProgressBar.Value / 5 & " % " & "Loops :" & CountLoops

        Sleep(100)

        If MyProgressBar.Value = MyProgressBar.Maximum Then
            CountLoops += 1

        Else

        End If

    End Sub


#End Region

#End Region

End Class
