Namespace My

    Partial Friend Class MyApplication

        ' O formulário que o programa abre ao arrancar.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SongWriter.SongWriter
        End Sub

    End Class

End Namespace
