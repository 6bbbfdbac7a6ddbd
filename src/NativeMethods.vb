''' <summary>
''' Ligação do programa à saída MIDI do Windows (winmm.dll): o mapeador MIDI abre-se com
''' midiOutOpen e cada nota, paragem ou mudança de instrumento segue por midiOutShortMsg.
''' </summary>
Friend NotInheritable Class NativeMethods

    ' Os índices das teclas (1 a 61) que KeySolo, KeyChords e Key guardam.
    Friend Structure MidiMsg
        Dim Note As Byte
        Dim NoteChords As Byte
        Dim NoteTest As Byte
    End Structure

    <Runtime.InteropServices.DllImport("winmm.dll")>
    Friend Shared Function midiOutOpen(ByRef lphMidiOut As IntPtr, ByVal uDeviceID As Integer, ByVal dwCallback As IntPtr, ByVal dwInstance As IntPtr, ByVal dwFlags As Integer) As Integer
    End Function

    <Runtime.InteropServices.DllImport("winmm.dll")>
    Friend Shared Function midiOutShortMsg(ByVal hMidiOut As IntPtr, ByVal dwMsg As Integer) As Integer
    End Function

End Class
