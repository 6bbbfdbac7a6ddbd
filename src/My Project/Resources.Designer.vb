Namespace My.Resources

    ''' <summary>
    ''' Os recursos do programa: os ícones da pauta e da paleta, as imagens dos botões de memória e
    ''' os textos RTF. Escrito à mão, porque o SDK não o gera.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property ResourceManager As New Global.System.Resources.ResourceManager("SongWriter.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property _000wSSBem As Icon = ResourceManager.GetObject("_000wSSBem")
        Friend ReadOnly Property _000wSSSus As Icon = ResourceManager.GetObject("_000wSSSus")
        Friend ReadOnly Property _000xSSClaveDeFa As Icon = ResourceManager.GetObject("_000xSSClaveDeFa")
        Friend ReadOnly Property _000xSSClaveDeSol24x48 As Icon = ResourceManager.GetObject("_000xSSClaveDeSol24x48")
        Friend ReadOnly Property _001nCSSemiBreve As Icon = ResourceManager.GetObject("_001nCSSemiBreve")
        Friend ReadOnly Property _016_CSSemiColcheia As Icon = ResourceManager.GetObject("_016_CSSemiColcheia")
        Friend ReadOnly Property _016bCSSemiColcheia As Icon = ResourceManager.GetObject("_016bCSSemiColcheia")
        Friend ReadOnly Property _032_CSFusa As Icon = ResourceManager.GetObject("_032_CSFusa")
        Friend ReadOnly Property _064_CSSemiFusa As Icon = ResourceManager.GetObject("_064_CSSemiFusa")
        Friend ReadOnly Property _128nCSQuartiFusa As Icon = ResourceManager.GetObject("_128nCSQuartiFusa")

        Friend ReadOnly Property GoOnSup As Bitmap = ResourceManager.GetObject("GoOnSup")
        Friend ReadOnly Property GoBackSup As Bitmap = ResourceManager.GetObject("GoBackSup")
        Friend ReadOnly Property GoOnInf As Bitmap = ResourceManager.GetObject("GoOnInf")
        Friend ReadOnly Property GoBackInf As Bitmap = ResourceManager.GetObject("GoBackInf")

        Friend ReadOnly Property Apresentação As String = ResourceManager.GetString("Apresentação")
        Friend ReadOnly Property SongWriterCódigoV1020 As String = ResourceManager.GetString("SongWriterCódigoV1020")

    End Module

End Namespace
