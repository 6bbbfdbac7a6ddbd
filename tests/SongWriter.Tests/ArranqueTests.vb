''' <summary>Jobs 1 and 18: the program starts, and Sair or closing the window ends it.</summary>
Public Class ArranqueTests

    <Fact>
    Public Sub OProgramaArrancaComAJanelaPrincipalEOMidiAberto()
        Using P As New Programa()
            Assert.True(P.Form.Visible)
            Assert.False(CType(P.Campo("frmProgressBar"), Form).Visible)
            Assert.NotEqual(IntPtr.Zero, P.Campo("hMidiOut"))
            Assert.Contains("Dois pianos", CType(P.Campo("CodeRichTextBox"), RichTextBox).Text)
            Assert.Equal(5, P.Form.MainMenuStrip.Items.Count)
            Assert.Equal(62, CType(P.Campo("MemóriaPauta"), DataGridView).ColumnCount)
            Assert.NotNull(CType(P.Campo("PautaPictureBox"), PictureBox).BackgroundImage)
            Assert.Empty(P.Caixas)
        End Using
    End Sub

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(Nome As IntPtr) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XInternAtom(Ecrã As IntPtr, Nome As String, SóSeExistir As Boolean) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XSendEvent(Ecrã As IntPtr, Janela As IntPtr, Propaga As Boolean, Máscara As IntPtr, Evento As Long()) As Integer
    End Function

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XCloseDisplay(Ecrã As IntPtr) As Integer
    End Function

    ''' <summary>Pede à janela que feche, como o botão de fechar de um gestor de janelas.</summary>
    Private Shared Sub FecharJanela(Janela As Long)
        Dim Ecrã As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' Um XClientMessageEvent (ClientMessage = 33) WM_PROTOCOLS / WM_DELETE_WINDOW, no tamanho de um XEvent.
        Dim Evento(23) As Long
        Evento(0) = 33
        Evento(3) = Ecrã.ToInt64()
        Evento(4) = Janela
        Evento(5) = XInternAtom(Ecrã, "WM_PROTOCOLS", False).ToInt64()
        Evento(6) = 32
        Evento(7) = XInternAtom(Ecrã, "WM_DELETE_WINDOW", False).ToInt64()
        XSendEvent(Ecrã, New IntPtr(Janela), False, IntPtr.Zero, Evento)
        XCloseDisplay(Ecrã)
    End Sub

    ''' <summary>Arranca o programa construído num processo seu, como o utilizador, e espera pela janela.</summary>
    Private Shared Function Arranca(ByRef Janela As String) As Process
        Dim Pasta As String = Path.GetDirectoryName(GetType(Global.SongWriter.SongWriter).Assembly.Location)
        Dim Processo As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Pasta, "SongWriter.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = Pasta})
        ' A procura falha (sem resultado) se uma janela desaparece a meio dela: repete-se.
        For Tentativa As Integer = 1 To 120
            Janela = Programa.X("search --onlyvisible --pid " & Processo.Id & " --name ""Revision 020""").Split(ChrW(10)).Last()
            If Janela <> "" Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Threading.Thread.Sleep(1500)
        Return Processo
    End Function

    <Fact>
    Public Sub SairEFecharAJanelaAcabamOPrograma()
        Dim Janela As String = Nothing
        Using Processo As Process = Arranca(Janela)
            ' Arquivo > Sair, e OK na caixa de confirmação, que fica no centro do ecrã com o OK à
            ' esquerda do Cancel; o clique repete-se enquanto o programa, ocupado, não abriu o menu
            ' a tempo.
            Dim Ecrã() As String = Programa.X("getdisplaygeometry").Split(" "c)
            For Tentativa As Integer = 1 To 5
                Programa.X($"mousemove --window {Janela} 40 12 click 1")
                Threading.Thread.Sleep(1000)
                Programa.X($"mousemove --window {Janela} 50 59 click 1")
                Threading.Thread.Sleep(1500)
                Programa.X($"mousemove {CInt(Ecrã(0)) \ 2 - 45} {CInt(Ecrã(1)) \ 2 + 12} click 1")
                If Processo.WaitForExit(5000) Then Exit For
            Next
            Assert.True(Processo.HasExited)
            Assert.Equal(0, Processo.ExitCode)
        End Using

        Using Processo As Process = Arranca(Janela)
            FecharJanela(CLng(Janela))
            Assert.True(Processo.WaitForExit(15000))
            Assert.Equal(0, Processo.ExitCode)
        End Using
    End Sub

End Class
