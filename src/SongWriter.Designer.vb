<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SongWriter
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTA: O procedimento seguinte é exigido pelo Windows Form Designer
    'Cria os objectos que o código usa e dá os valores que ele lê sem nunca os dar.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()

        Me.PautaPictureBox = New PictureBox
        Me.PautaRichTextBox = New RichTextBox
        Me.CodeRichTextBox = New RichTextBox
        Me.MeuMenuStrip = New MenuStrip
        Me.frmProgressBar = New Form
        Me.MyProgressBar = New ProgressBar
        Me.FlLayPanel = New FlowLayoutPanel
        Me.FlLayPanel2 = New FlowLayoutPanel
        Me.MemóriaPautaPanel = New FlowLayoutPanel
        Me.MemóriaPauta = New DataGridView
        Me.DataShow = New DataGridView
        Me.LabelInfo2 = New Label
        Me.SusOrBemois = New Button
        Me.BemoisOrSus = New Button
        Me.ButtonSwitch1 = New Button
        Me.ButtonSwitch2 = New Button
        Me.LblcomboInfo = New Label
        Me.LblInstrumInfo = New Label
        Me.SoloComboBoxInstruments = New ComboBox
        Me.ChordsComboBoxInstruments = New ComboBox
        Me.ManualClearBtn = New Button
        Me.ManualRedrawBtn = New Button
        Me.ManualReset = New Button
        Me.InfoNoteLaBel = New Label
        Me.TextInput = New TextBox
        Me.GoOnSup = New Button
        Me.GoBackSup = New Button
        Me.GoOnInf = New Button
        Me.GoBackInf = New Button

        Me.ttip = New ToolTip(Me.components)
        Me.ttip2 = New ToolTip(Me.components)
        Me.ttip3 = New ToolTip(Me.components)
        Me.ttip5 = New ToolTip(Me.components)
        Me.ttip6 = New ToolTip(Me.components)
        Me.ttip7 = New ToolTip(Me.components)
        Me.ttip8 = New ToolTip(Me.components)
        Me.ttip9 = New ToolTip(Me.components)
        Me.ttip10 = New ToolTip(Me.components)
        Me.ttip11 = New ToolTip(Me.components)
        Me.ttip12 = New ToolTip(Me.components)
        Me.ttip13 = New ToolTip(Me.components)
        Me.ttip14 = New ToolTip(Me.components)
        Me.ttip15 = New ToolTip(Me.components)
        Me.ttip16 = New ToolTip(Me.components)
        Me.ttip17 = New ToolTip(Me.components)

        ' As teclas dos dois pianos vão de 1 a 61; o índice 0 fica vazio, como nas oitavas e acordes.
        Me.lblMuscKey = New Label(61) {}
        Me.lblChordscKey = New Label(61) {}
        Me.lblOctave = New Label(5) {}
        Me.lblChords = New Label(11) {}
        Me.ListKeyPress = New List(Of Integer)

        ' Um teclado de 61 teclas a começar em DO: em cada 12, as brancas são 1 3 5 6 8 10 12 e as
        ' pretas 2 4 7 9 11. São 36 brancas e 25 pretas.
        Me.numKeysWhite = Enumerable.Range(1, 61).Where(Function(Tecla) {1, 3, 5, 6, 8, 10, 0}.Contains(Tecla Mod 12)).ToArray()
        Me.numKeysBlack = Enumerable.Range(1, 61).Where(Function(Tecla) {2, 4, 7, 9, 11}.Contains(Tecla Mod 12)).ToArray()

        ' O nome de cada tecla, oitava a oitava, com o algarismo da oitava depois de um espaço;
        ' o índice 0 é o cabeçalho da matriz.
        Dim Sustenidos() As String = {"DO", "#DO", "RE", "#RE", "MI", "FA", "#FA", "SOL", "#SOL", "LA", "#LA", "SI"}
        Dim Bemóis() As String = {"DO", "bRE", "RE", "bMI", "MI", "FA", "bSOL", "SOL", "bLA", "LA", "bSI", "SI"}
        Me.OrdemDasNotasComSustenidos = New String(61) {}
        Me.OrdemDasNotasComBemóis = New String(61) {}
        OrdemDasNotasComSustenidos(0) = "Sustenidos"
        OrdemDasNotasComBemóis(0) = "Bemóis"
        For Tecla As Integer = 1 To 61
            OrdemDasNotasComSustenidos(Tecla) = Sustenidos((Tecla - 1) Mod 12) & " " & ((Tecla - 1) \ 12 + 1)
            OrdemDasNotasComBemóis(Tecla) = Bemóis((Tecla - 1) Mod 12) & " " & ((Tecla - 1) \ 12 + 1)
        Next
        Me.ColCount = OrdemDasNotasComSustenidos.Length

        ' (0) é nenhum acorde; (1) a (10) seguem os intervalos que lblChordscKey_MouseDown toca.
        Me.NamedChords = {"Chors =0", "Maior", "Sus4 #5", "Maior b5", "Maior 6", "Sétima",
                          "Menor", "Menor #5", "Diminuto", "Menor 6", "Menor 7"}

        Me.AlturaDaPauta = 300
        Me.ComprimentoDaPauta = 8000
        Me.EspassamentoEntreNotas = 20
        Me.EspaçoAcidentes = 40 'Fim da zona das claves, que começam em x = 15.
        Me.VolumeKey = 100
        Me.Andamento = 2

        Me.MemMáxima = 10
        Me.MemMaxManual = 10
        Me.BitmapMemPautaSup = New Bitmap(MemMáxima - 1) {}
        Me.BitmapMemPautaInf = New Bitmap(MemMáxima - 1) {}
        Me.BitmapMemPautaManual = New Bitmap(MemMaxManual) {}

        Me.NotaChordsName = New String(4) {} 'As quatro notas de um acorde, de 1 a 4.

        Me.MatNotasDragDrop = New String(0) {}
        Me.MatSomDragDrop = New Integer(0) {}
        Me.MatPosDragDrop = New Point(0) {}
        Me.MatIndexDragDrop = New Integer(0) {}

        ' A paleta: os ícones da pauta e um símbolo de cada tipo que a largada na pauta lê.
        Me.IconCodeNames = {"_000wSSBem", "_000wSSSus", "_000xSSClaveDeFa", "_000xSSClaveDeSol24x48",
                            "_001nCSSemiBreve", "_016_CSSemiColcheia", "_016bCSSemiColcheia", "_032_CSFusa",
                            "_064_CSSemiFusa", "_128nCSQuartiFusa", "_008#CSColcheia", "_004pSSPausa",
                            "_000cSS04Compasso", "_000lSSLigadura"}
        Me.IconNames = IconCodeNames
        Me.IconsCollection = New Microsoft.VisualBasic.Collection
        Me.ObjList = New List(Of Icon)
        For Each Nome As String In IconNames
            ObjList.Add(My.Resources.ResourceManager.GetObject(Nome))
            IconsCollection.Add(ObjList.Last(), Nome)
        Next
        Me.CharNumber = ObjList.Count
        Me.CharLabel = New Label(CharNumber) {}

        AddHandler Me.Load, AddressOf SongWriter_Load
        AddHandler Me.KeyDown, AddressOf SongWriter_KeyDown
        AddHandler Me.KeyUp, AddressOf SongWriter_KeyUp
        AddHandler Me.FormClosing, AddressOf SongWriter_OnClosing
        AddHandler PautaPictureBox.DragEnter, AddressOf CharLabel_DragEnter
        AddHandler PautaPictureBox.DragOver, AddressOf CharLabel_DragOver
        AddHandler PautaPictureBox.DragDrop, AddressOf CharLabel_DragDrop
    End Sub

    Friend WithEvents FlLayPanel2 As FlowLayoutPanel

    Private lblTitle As Label

    Dim ApresentaçãoBoolean As Boolean
    Private MostrarCódigo As Boolean

    Dim lblMuscKey As Label()
    Dim lblChordscKey As Label()
    Dim lblInstruments As Label()
    Dim lblOctave As Label()
    Dim lblChords As Label()

#Region "Declaração de variáveis"

    Dim numKeysBlack As Integer()
    Dim numKeysWhite As Integer()

    Dim hMidiOut As IntPtr
    Dim intMsg As Integer
    Dim intMsgChords As Integer
    Dim Msg As NativeMethods.MidiMsg
    Dim Octave As Byte
    Dim TrueOct As Integer 'This defines the Octave that we will be playing.

    Dim SeteNotas As String()

    Dim DozeNotasComSustenidos As String()
    Dim DozeNotasComBemóis As String()

    Dim NamedChords As String()
    Dim VerifyChordsExist As Boolean
    Dim ChordsName As String ', which contains KEY + MUSICCHORD and will show the Preset in the user interface
    Dim KeyChordsName As String
    Dim ListKeyPress As List(Of Integer)
    Dim VolumeKey As Byte
    Dim Instrument1InMemory As Integer
    Dim Instrument2InMemory As Integer

    Dim RelevantNotes1 As Integer
    Dim RelevantNotes2 As Integer
    Dim RelevantNotes3 As Integer
    Dim RelevantNotes4 As Integer
    Dim RelevantNotes5 As Integer
    Dim RelevantNotes6 As Integer
    Dim RelevantNotes7 As Integer
    Dim RelevantNotes8 As Integer
    Dim RelevantNotes9 As Integer
    Dim RelevantNotes10 As Integer
    Dim RelevantNotes11 As Integer
    Dim RelevantNotes12 As Integer

    Private LblcomboInfo As Label
    Private LblInstrumInfo As Label
    Dim StrSoloInstrument As String
    Dim StrInstrument As String
    Private ModeKeysDown As String
    Dim ButtonSwitch1 As Button 'Objecto responsável pela alternância entre as cores do botão e do som.
    Dim ButtonSwitch2 As Button ' Idem para o botão que lida com as notas de acompanhamento

    Dim Note As Byte
    Dim NoteChords As Byte
    Dim NoteTest As Byte
    Dim NotaChordsName As String() ' Matrix that contains the MUSIC NOTES that represent the Chords.
#End Region

#Region "MENU"
    'Creating a Sheet Background for our music.
    Dim MemóriaPautaPanel As FlowLayoutPanel

    Dim NotaSolo As String
    Dim NotaChords As String

    Dim AlturaDaPauta As Integer 'Defines the height of our music sheet
    Dim ComprimentoDaPauta As Integer 'Defines the width of our music sheet
    Dim EspassamentoEntreNotas As Integer 'Defines the interval seperating two notes in our music sheet.

    Friend WithEvents BitMapPauta As Bitmap 'Defines the bitmap that will contain our music sheet
    Dim MemMáxima As Integer 'Defines the number of maximum bitmaps in our Memory Music Sheet.
    Dim BitmapMemPautaSup As Bitmap() 'This is a vector with a contant number of nodes, no more, no less, which is related to the MemMáxima, an array that stores the top part of the SHEET
    Dim BitmapMemPautaInf As Bitmap() 'This is a vector with a contant number of nodes, no more, no less, which is related to the MemMáxima, an array that stores the bottom part of the SHEET


    Dim CorrecçãoAdaptativa As Integer
    Dim MemPauta As Integer
    Dim CoordenadaYSup As Integer
    Dim CoordenadaYInf As Integer
    Dim CoordenadaXSup As Integer
    Dim CoordenadaXInf As Integer

    Dim MemMaxManual As Integer
    Dim BitmapMemPautaManual As Bitmap()
    Dim IndiceMemPautaManual As Integer

    Dim LabelInfo As Label
    Dim LabelInfo2 As Label
    Dim TextInput As TextBox
    Dim TextInput2 As TextBox

    Dim PSup As String()
    'This is the High String Part

    Dim PInf As String()
    'This is the Low String Part

    Dim OrdemDasNotasComSustenidos As String()
    Dim OrdemDasNotasComBemóis As String()

    Dim Acidentes As String


    Dim CorrecçãoYPautaI As Integer
    Dim CorrecçãoYPautaS As Integer
    Dim DimColunas As Integer
    Dim DimPSup As Integer
    Dim DimPInf As Integer

    Dim ColCount As Integer

    Dim AcidSustenido As Boolean
    Dim AcidBemol As Boolean


    'Declaração dos controlos de botões

    Dim IcoSize As Size
    Dim IconsCollection As Microsoft.VisualBasic.Collection
    Dim IconsCount As Integer

    Dim ObjList As List(Of Icon)
    Dim IconNames As String()
    Dim IconCodeNames As String()
    Dim IconsList As ImageList
    Dim i As Integer

    Dim CharNumber As Integer
    Dim CharLabel As Label()
    Dim MyIndex As Integer
    Dim ImgNotaCurrente As Bitmap
    Dim IsClicked As Boolean
    Dim CharImgList As ImageList

    Dim NewPt As Point
    Dim Start As Point
    Dim PtLabel As Point
    Dim MyCharName As String
    Dim RetornaNomeDaNota As String
    Dim Coordy As Integer
    Dim NotaFinalNoDrop As Integer
    Dim ColocaçãoGuiadaDaNota As Integer

    Dim NumItensAdicionados As Integer
    Dim MatNotasDragDrop As String()
    Dim MatPosDragDrop As Point()
    Dim MatSomDragDrop As Integer()
    Dim MatIndexDragDrop As Integer()

#End Region

#Region "Atualização da Pauta Musical"
    Dim CodeRichTextBox As RichTextBox
    Dim MeuMenuStrip As MenuStrip
#End Region


#Region "PROGRESS BAR"
    Dim CountLoops As Integer
    Dim Time As Timers.Timer
    Dim Crono As System.Diagnostics.Stopwatch
    Dim UTime As TimeSpan
    Dim TimeReport As Threading.TimerCallback
#End Region

    Dim PautaRichTextBox As RichTextBox
    Dim Andamento As Integer ' This variable deals with the rhythm/tempo of the piece to be played.

    Dim UltimaNotaMusical As Integer

    'Defining a compass
    Dim Compasso As Integer

    ' DO we have a Ligação between two or more notes?! We need this flat for that!
    Dim OpçãoLigação As Boolean 'It indicates if there is or there is not a Ligação between notes on the music sheet.
    Dim Ligação As Rectangle 'It will contain the values to draw the rectangle on the bitmap.

    'We will define the necessary spacing in the music sheet form to not overlap the acidentes (#, & b)
    Dim EspaçoAcidentes As Integer
    Dim AcidentePermanente As String 'This variable will contain the Octave that gives uS information about the position of an acidente when it becomes a sustenido
    Dim AcidenteIsolado As String
    Dim Silencio As Integer




#Region "TOOLTIP"
    Dim ttip As ToolTip   'This is the tooltip declaration that will show more information about a button.
    Dim ttip2 As ToolTip
    Dim ttip3 As ToolTip
    Dim ttip4 As ToolTip
    Dim ttip5 As ToolTip
    Dim ttip6 As ToolTip
    Dim ttip7 As ToolTip
    Dim ttip8 As ToolTip
    Dim ttip9 As ToolTip
    Dim ttip10 As ToolTip
    Dim ttip11 As ToolTip
    Dim ttip12 As ToolTip
    Dim ttip13 As ToolTip
    Dim ttip14 As ToolTip
    Dim ttip15 As ToolTip
    Dim ttip16 As ToolTip
    Dim ttip17 As ToolTip
#End Region


End Class
