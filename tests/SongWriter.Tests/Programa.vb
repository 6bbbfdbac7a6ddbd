''' <summary>
''' Abre o SongWriter como o programa o abre (o formulário mostra-se e corre o Load) num fio de
''' interface próprio, e dá aos testes: os membros privados do formulário, os eventos dos seus
''' controlos, as mensagens MIDI que o substituto de winmm escreve no erro padrão e as caixas de
''' mensagem, que um temporizador fecha premindo o botão de Resposta.
''' </summary>
Public NotInheritable Class Programa
    Implements IDisposable

    Private Const Membros As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Âncora As Control
    Private Shared ReadOnly Saída As String = Path.GetTempFileName()

    Public Form As Global.SongWriter.SongWriter
    Public ReadOnly Caixas As New List(Of String)
    Public Resposta As String = "OK"
    Private Relógio As Timer
    Public Shared ReadOnly Rato As New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)

    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function dup2(ByVal Antigo As Integer, ByVal Novo As Integer) As Integer
    End Function

    Shared Sub New()
        ' O substituto de winmm escreve cada mensagem no descritor 2, que passa a ir para um ficheiro.
        Dim Ficheiro As New FileStream(Saída, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
        dup2(Ficheiro.SafeFileHandle.DangerousGetHandle().ToInt32(), 2)
        ' O fio de interface não toca nos campos partilhados, que só existem no fim deste construtor.
        Dim Pronta As New Threading.ManualResetEvent(False)
        Dim Controlo As Control = Nothing
        Dim Fio As New Threading.Thread(Sub()
                                            Controlo = New Control()
                                            Controlo.CreateControl()
                                            Pronta.Set()
                                            Application.Run()
                                        End Sub)
        Fio.SetApartmentState(Threading.ApartmentState.STA)
        Fio.IsBackground = True
        Fio.Start()
        Pronta.WaitOne()
        Âncora = Controlo
    End Sub

    Public Sub New()
        Executa(Sub()
                      Relógio = New Timer With {.Interval = 100}
                      AddHandler Relógio.Tick, AddressOf FecharCaixas
                      Relógio.Start()
                      Form = New Global.SongWriter.SongWriter()
                      Form.Show()
                  End Sub)
    End Sub

    ''' <summary>Corre a acção no fio de interface e espera por ela.</summary>
    Public Shared Sub Executa(Acção As Action)
        Âncora.Invoke(Acção)
    End Sub

    Private Sub FecharCaixas(sender As Object, e As EventArgs)
        For Each Caixa As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim Texto As FieldInfo = Caixa.GetType().GetField("msgbox_text", Membros)
            If Texto IsNot Nothing Then
                Caixas.Add(CStr(Texto.GetValue(Caixa)))
                Caixa.Controls.OfType(Of Button)().First(Function(B) B.Text = Resposta).PerformClick()
            End If
        Next
    End Sub

    ''' <summary>Um campo do formulário; os WithEvents são propriedades.</summary>
    Public Function Campo(Nome As String) As Object
        Dim Tipo As Type = GetType(Global.SongWriter.SongWriter)
        If Tipo.GetField(Nome, Membros) Is Nothing Then Return Tipo.GetProperty(Nome, Membros).GetValue(Form)
        Return Tipo.GetField(Nome, Membros).GetValue(Form)
    End Function

    Public Sub Muda(Nome As String, Valor As Object)
        GetType(Global.SongWriter.SongWriter).GetField(Nome, Membros).SetValue(Form, Valor)
    End Sub

    ''' <summary>Um método do formulário, chamado no fio de interface.</summary>
    Public Function Chama(Nome As String, ParamArray Argumentos() As Object) As Object
        Dim Resultado As Object = Nothing
        Executa(Sub() Resultado = GetType(Global.SongWriter.SongWriter).GetMethod(Nome, Membros).Invoke(Form, Argumentos))
        Return Resultado
    End Function

    ''' <summary>Levanta um evento de um controlo (OnMouseDown, OnKeyDown...) pelo próprio controlo.</summary>
    Public Sub Evento(Controlo As Control, Método As String, Argumentos As EventArgs)
        Executa(Sub() Controlo.GetType().GetMethod(Método, Membros).Invoke(Controlo, {Argumentos}))
    End Sub

    Public Sub Clica(Controlo As Control)
        Evento(Controlo, "OnMouseDown", Rato)
        Evento(Controlo, "OnMouseUp", Rato)
    End Sub

    Public Sub Tecla(Método As String, Código As Keys)
        Evento(Form, Método, New KeyEventArgs(Código))
    End Sub

    ''' <summary>O item de menu com este texto, debaixo do menu de topo Menu.</summary>
    Public Sub Menu(Topo As String, Item As String)
        Executa(Sub() CType(Form.MainMenuStrip.Items.Cast(Of ToolStripMenuItem)().First(Function(M) M.Text = Topo).DropDownItems.Cast(Of ToolStripItem)().First(Function(M) M.Text = Item), ToolStripMenuItem).PerformClick())
    End Sub

    ''' <summary>
    ''' As mensagens MIDI enviadas durante a acção: "on N V" (0x90, nota N, velocidade V),
    ''' "off N" (0x80) e "prog N" (0xC0, instrumento N).
    ''' </summary>
    Public Shared Function Midi(Acção As Action) As List(Of String)
        Dim Antes As Long = New FileInfo(Saída).Length
        Acção()
        Dim Texto As String
        Using Leitor As New FileStream(Saída, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Leitor.Seek(Antes, SeekOrigin.Begin)
            Texto = New StreamReader(Leitor).ReadToEnd()
        End Using
        Dim Nomes As New Dictionary(Of String, String) From {{"0x90", "on"}, {"0x80", "off"}, {"0xC0", "prog"}}
        Return Text.RegularExpressions.Regex.Matches(Texto, "status=(0x..) note=(\d+) velocity=(\d+)").Cast(Of Text.RegularExpressions.Match)().
            Select(Function(M) Nomes(M.Groups(1).Value) & " " & M.Groups(2).Value & If(M.Groups(1).Value = "0x90", " " & M.Groups(3).Value, "")).ToList()
    End Function

    ''' <summary>As mensagens sem as mudanças de instrumento.</summary>
    Public Shared Function Notas(Mensagens As List(Of String)) As List(Of String)
        Return Mensagens.Where(Function(M) Not M.StartsWith("prog")).ToList()
    End Function

    ''' <summary>Rato e teclado a sério, no ecrã X, pelo xdotool; devolve o que ele escreve.</summary>
    Public Shared Function X(Argumentos As String) As String
        Using Processo As Process = Process.Start(New ProcessStartInfo("xdotool", Argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Texto As String = Processo.StandardOutput.ReadToEnd()
            Processo.WaitForExit()
            Return Texto.Trim()
        End Using
    End Function

    ''' <summary>O ponto do ecrã que corresponde ao ponto P do controlo.</summary>
    Public Function Ecrã(Controlo As Control, P As Point) As Point
        Dim Resultado As Point
        Executa(Sub() Resultado = Controlo.PointToScreen(P))
        Return Resultado
    End Function

    ''' <summary>
    ''' Arrasta com o rato o símbolo Índice da paleta até ao ponto Destino da pauta e espera pela
    ''' largada.
    ''' </summary>
    Public Sub Arrasta(Índice As Integer, Destino As Point)
        Dim Símbolo As Label = CType(Campo("CharLabel"), Label())(Índice)
        Executa(Sub() CType(Símbolo.Parent, ScrollableControl).ScrollControlIntoView(Símbolo))
        Dim Início As Point = Ecrã(Símbolo, New Point(18, 24))
        Dim Fim As Point = Ecrã(CType(Campo("PautaPictureBox"), Control), Destino)
        X($"mousemove {Início.X} {Início.Y} mousedown 1")
        For Passo As Integer = 1 To 5
            Threading.Thread.Sleep(150)
            X($"mousemove {Início.X + (Fim.X - Início.X) * Passo \ 5} {Início.Y + (Fim.Y - Início.Y) * Passo \ 5}")
        Next
        Threading.Thread.Sleep(300)
        X("mouseup 1")
        Threading.Thread.Sleep(300)
        Executa(Sub() Application.DoEvents())
    End Sub

    ''' <summary>O programa fica escondido: fechá-lo acabaria o processo (End).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Executa(Sub()
                    Relógio.Stop()
                    Form.Hide()
                End Sub)
    End Sub

End Class
