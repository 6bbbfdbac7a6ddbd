''' <summary>
''' Larga e volta a carregar o botão esquerdo do rato (mouse_event de user32.dll), para que a
''' tecla debaixo do ponteiro receba o clique quando se desliza ao longo do teclado.
''' </summary>
Friend NotInheritable Class MouseEvents

    Private Const MOUSEEVENTF_LEFTDOWN As Integer = &H2
    Private Const MOUSEEVENTF_LEFTUP As Integer = &H4

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Sub mouse_event(ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal dwData As Integer, ByVal dwExtraInfo As IntPtr)
    End Sub

    Public Shared Sub EventoUp()
        mouse_event(MOUSEEVENTF_LEFTUP, 0, 0, 0, IntPtr.Zero)
    End Sub

    Public Shared Sub EventoDown()
        mouse_event(MOUSEEVENTF_LEFTDOWN, 0, 0, 0, IntPtr.Zero)
    End Sub

End Class
