<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SongWriter
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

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
    ' !!! Attention: Magic Number Code. !!!
    ' !!! Type 1

    Dim UltimaNotaMusical As Integer
    ' !!! Attention: Magic Number Code.
    ' !!! Type 8

    'Defining a compass
    Dim Compasso As Integer
    ' !!! Attention: Magic Number Code.
    ' !!! Type 27

    ' DO we have a Ligação between two or more notes?! We need this flat for that!
    ' !!! Attention: Magic Number Code.
    ' !!! Type 9
    Dim OpçãoLigação As Boolean 'It indicates if there is or there is not a Ligação between notes on the music sheet.
    Dim Ligação As Rectangle 'It will contain the values to draw the rectangle on the bitmap.

    'We will define the necessary spacing in the music sheet form to not overlap the acidentes (#, & b)
    ' !!! Attention: Magic Number Code.
    ' !!! Type 31
    Dim EspaçoAcidentes As Integer
    Dim AcidentePermanente As String 'This variable will contain the Octave that gives uS information about the position of an acidente when it becomes a sustenido TYPE 32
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
