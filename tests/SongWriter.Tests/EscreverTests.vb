''' <summary>Jobs 11 to 17, 19 and 20: staff memory, palette, undo/redo/reset, menus, tooltips.</summary>
Public Class EscreverTests

    ''' <summary>
    ''' One MouseEventArgs instance from Programa is shared by every simulated click and mouse-down
    ''' in this class, so each handler receives the same arguments object.
    ''' </summary>
    Private Shared ReadOnly Rato As MouseEventArgs = Programa.Rato

    ''' <summary>Um botão visível do formulário, pela dica que a ToolTip Dica lhe dá.</summary>
    Private Shared Function Botão(P As Programa, Dica As String, Texto As String) As Button
        ' Buttons are found by the text their named ToolTip gives them, not by field name. Only
        ' direct children of the form are searched. First throws when no tooltip matches exactly,
        ' and that includes the doubled space in "Apagar Notas  - Piano Sup".
        Return P.Form.Controls.OfType(Of Button)().First(Function(B) CType(P.Campo(Dica), ToolTip).GetToolTip(B) = Texto)
    End Function

    ''' <summary>Três imagens guardadas na memória manual, como três largadas as deixam.</summary>
    Private Shared Function TrêsImagens(P As Programa) As Bitmap()
        ' Writing into the program's own BitmapMemPautaManual array replaces the stored images in
        ' place. Because each new 8000 by 300 bitmap is a distinct object, Assert.Same can tell
        ' which slot is on screen.
        Dim Imagens = CType(P.Campo("BitmapMemPautaManual"), Bitmap())
        For I As Integer = 0 To 2
            Imagens(I) = New Bitmap(8000, 300)
        Next
        ' With the index at 2, Undo steps through slots 1 and 0, and Redo from 2 has no slot
        ' ahead, as the undo tests check.
        P.Muda("IndiceMemPautaManual", 2)
        P.Muda("NumItensAdicionados", 2)
        ' Slot 0 stays Nothing. The two names in slots 1 and 2 match the count of 2 and copy what
        ' a dropped quaver and rest record in the drag test.
        P.Muda("MatNotasDragDrop", New String() {Nothing, "_008#CSColcheia", "_004pSSPausa"})
        Return Imagens
    End Function

    <Fact>
    Public Sub OsBotõesDeMemóriaMostramAsImagensGuardadasEAvisamNosLimites()
        Using P As New Programa()
            Dim Pauta = CType(P.Campo("PautaPictureBox"), PictureBox)
            ' SusOrBemois is clicked before the keys. Each of the three keys is then played on
            ' both pianos, and the later asserts expect slots 1 and 2 of both memories to hold
            ' images.
            P.Evento(CType(P.Campo("SusOrBemois"), Button), "OnMouseClick", Rato)
            For Each Tecla As Integer In {25, 27, 29}
                P.Clica(CType(P.Campo("lblMuscKey"), Label())(Tecla))
                P.Clica(CType(P.Campo("lblChordscKey"), Label())(Tecla))
            Next
            ' Messages from the key clicks are discarded, so the final assertion sees only the two
            ' boundary messages.
            P.Caixas.Clear()
            Dim Sup = CType(P.Campo("BitmapMemPautaSup"), Bitmap())
            Dim Inf = CType(P.Campo("BitmapMemPautaInf"), Bitmap())

            P.Evento(Botão(P, "ttip13", "Apagar Notas  - Piano Sup"), "OnMouseDown", Rato)
            Assert.Equal(1, P.Campo("MemPauta"))
            Assert.Same(Sup(1), Pauta.BackgroundImage)
            P.Evento(Botão(P, "ttip12", "Retomar Notas Apagadas - Piano Sup"), "OnMouseDown", Rato)
            Assert.Same(Sup(2), Pauta.BackgroundImage)
            ' The upper piano's Retomar left the index at 2, and the lower piano's Apagar now
            ' shows Inf(1), so both pianos step the one MemPauta index.
            P.Evento(Botão(P, "ttip15", "Apagar Notas  - Piano Inf"), "OnMouseDown", Rato)
            Assert.Same(Inf(1), Pauta.BackgroundImage)
            P.Evento(Botão(P, "ttip14", "Retomar Notas Apagadas - Piano Inf"), "OnMouseDown", Rato)
            Assert.Same(Inf(2), Pauta.BackgroundImage)
            Assert.Empty(P.Caixas)

            ' Um passo recusado no limite deixa o índice onde estava.
            P.Muda("MemPauta", 8)
            ' At 8 a forward step is refused with the upper-limit message, and at 0 a backward
            ' step is refused with the minimum message, in that order.
            P.Evento(Botão(P, "ttip12", "Retomar Notas Apagadas - Piano Sup"), "OnMouseDown", Rato)
            Assert.Equal(8, P.Campo("MemPauta"))
            P.Muda("MemPauta", 0)
            P.Evento(Botão(P, "ttip15", "Apagar Notas  - Piano Inf"), "OnMouseDown", Rato)
            Assert.Equal(0, P.Campo("MemPauta"))
            Assert.Equal({"Atingiu o limite  superior  da  PAUTA", "Atingiu o limite  minimo  da  PAUTA"}, P.Caixas)
        End Using
    End Sub

    <Fact>
    Public Sub UmSímboloArrastadoDaPaletaÉDesenhadoTocadoEGuardado()
        Using P As New Programa()
            Dim Pauta = CType(P.Campo("PautaPictureBox"), PictureBox)
            ' Vazia is the empty staff drawn at start-up, and after the first drop it must be slot
            ' 0 of the manual memory.
            Dim Vazia As Image = Pauta.BackgroundImage

            ' _008#CSColcheia sobre #DO 2 (y 145): toca a nota 14 durante uma colcheia.
            Assert.Equal({"prog 0", "on 35 100", "off 35"}, Programa.Midi(Sub() P.Arrasta(10, New Point(200, 145))))
            ' The label shows the name found for y 145, the same key the drop sounded as MIDI note
            ' 35.
            Assert.Equal("#DO 2", CType(P.Campo("InfoNoteLaBel"), Label).Text)
            Assert.NotSame(Vazia, Pauta.BackgroundImage)
            Assert.Same(Vazia, CType(P.Campo("BitmapMemPautaManual"), Bitmap())(0))
            Assert.Same(Pauta.BackgroundImage, CType(P.Campo("BitmapMemPautaManual"), Bitmap())(1))
            ' O nome da nota, mostrado durante o arrasto por cima do símbolo, não fica na imagem.
            Dim Guardada = CType(Pauta.BackgroundImage, Bitmap)
            ' Range(195, 32) covers x 195 to 226. Every pixel on row 145 there must have this one
            ' colour, so no drawn text stays across the symbol.
            Assert.All(Enumerable.Range(195, 32), Sub(X) Assert.Equal(Color.FromArgb(26, 26, 96).ToArgb(), Guardada.GetPixel(X, 145).ToArgb()))

            ' Uma pausa largada a 2 px de uma posição de nota fica nessa posição, e só espera.
            Assert.Equal({"prog 0", "on 105 100"}, Programa.Midi(Sub() P.Arrasta(11, New Point(300, 147))))
            ' Palette items 12, 13, 1 and 0 set state instead of playing a note. Item 12 sets
            ' Compasso to 4, item 13 sets OpçãoLigação, and items 1 and 0 set the permanent sharp
            ' and the single flat, as the asserts below show.
            P.Arrasta(12, New Point(400, 100))
            P.Arrasta(13, New Point(500, 100))
            P.Arrasta(1, New Point(30, 100))
            P.Arrasta(0, New Point(600, 100))

            Assert.Equal(4, P.Campo("Compasso"))
            Assert.True(CBool(P.Campo("OpçãoLigação")))
            Assert.Equal("Sustenido", P.Campo("AcidentePermanente"))
            Assert.Equal("Bemól", P.Campo("AcidenteIsolado"))
            ' Six drops fill slots 1 to 6 of each Mat array. Slot 0 stays unused, which the
            ' Nothing, 0 and Point.Empty there show.
            Assert.Equal(6, P.Campo("NumItensAdicionados"))
            Assert.Equal({Nothing, "_008#CSColcheia", "_004pSSPausa", "_000cSS04Compasso", "_000lSSLigadura", "_000wSSSus", "_000wSSBem"}, CType(P.Campo("MatNotasDragDrop"), String()))
            Assert.Equal({0, 10, 11, 12, 13, 1, 0}, CType(P.Campo("MatIndexDragDrop"), Integer()))
            Assert.Equal(14, CType(P.Campo("MatSomDragDrop"), Integer())(1))
            ' Both stored points sit 5 px left of and 16 px above the note line. The rest dropped
            ' at y 147 snapped to 145 first, so 145 minus 16 gives 129, and 300 minus 5 gives 295.
            Assert.Equal({New Point(195, 129), New Point(295, 129)}, CType(P.Campo("MatPosDragDrop"), Point()).Skip(1).Take(2))
            Assert.Equal(6, P.Campo("IndiceMemPautaManual"))
            Assert.Empty(P.Caixas)

            ' Uma largada depois de Undo acaba com o que Redo traria de volta.
            Dim Undo = CType(P.Campo("ManualClearBtn"), Button)
            ' Two Undo clicks take the index from 6 to 4, and the drop then stores at 5. The
            ' asserts show that Redo leaves the new image and index unchanged.
            P.Evento(Undo, "OnMouseClick", Rato)
            P.Evento(Undo, "OnMouseClick", Rato)
            P.Arrasta(13, New Point(700, 100))
            Dim Agora As Image = Pauta.BackgroundImage
            P.Evento(CType(P.Campo("ManualRedrawBtn"), Button), "OnMouseClick", Rato)
            Assert.Same(Agora, Pauta.BackgroundImage)
            Assert.Equal(5, P.Campo("IndiceMemPautaManual"))
            ' A décima largada guardada fica na última posição da memória.
            P.Muda("IndiceMemPautaManual", 9)
            P.Arrasta(13, New Point(750, 100))
            Assert.Same(Pauta.BackgroundImage, CType(P.Campo("BitmapMemPautaManual"), Bitmap())(10))
        End Using
    End Sub

    <Fact>
    Public Sub OsBotõesUndoRedoEResetPercorremAsImagensGuardadas()
        Using P As New Programa()
            Dim Pauta = CType(P.Campo("PautaPictureBox"), PictureBox)
            Dim Imagens = TrêsImagens(P)
            Dim Undo = CType(P.Campo("ManualClearBtn"), Button)
            Dim Redo = CType(P.Campo("ManualRedrawBtn"), Button)

            ' Sem Undo antes, Redo não tem imagem seguinte e deixa a pauta como está.
            Dim Antes As Image = Pauta.BackgroundImage
            P.Evento(Redo, "OnMouseClick", Rato)
            Assert.Same(Antes, Pauta.BackgroundImage)
            Assert.Equal(2, P.Campo("IndiceMemPautaManual"))
            ' From index 2 the first Undo shows slot 1, and two more reach slot 0. No step below 0
            ' is tried.
            P.Evento(Undo, "OnMouseClick", Rato)
            Assert.Same(Imagens(1), Pauta.BackgroundImage)
            P.Evento(Undo, "OnMouseClick", Rato)
            P.Evento(Undo, "OnMouseClick", Rato)
            Assert.Equal(0, P.Campo("IndiceMemPautaManual"))
            Assert.Same(Imagens(0), Pauta.BackgroundImage)
            P.Evento(Redo, "OnMouseClick", Rato)
            Assert.Same(Imagens(1), Pauta.BackgroundImage)
            ' At index 10 Redo is refused with the memory-limit message, which is the only message
            ' up to this point.
            P.Muda("IndiceMemPautaManual", 10)
            P.Evento(Redo, "OnMouseClick", Rato)
            Assert.Equal({"Atingiu o limite da  memória..."}, P.Caixas)

            ' Reset asks for confirmation. Cancel keeps slot 1 on screen. OK draws a new empty
            ' staff and resets the write position from the 300 set here to 20, as the
            ' staff-drawing code does.
            P.Resposta = "Cancel"
            P.Evento(CType(P.Campo("ManualReset"), Button), "OnMouseClick", Rato)
            Assert.Same(Imagens(1), Pauta.BackgroundImage)
            P.Resposta = "OK"
            P.Muda("CoordenadaXSup", 300)
            P.Evento(CType(P.Campo("ManualReset"), Button), "OnMouseClick", Rato)
            Assert.NotSame(Imagens(1), Pauta.BackgroundImage)
            Assert.Equal(20, P.Campo("CoordenadaXSup"))
            ' The three boxes are the memory-limit message and the two confirmation prompts.
            Assert.Equal(3, P.Caixas.Count)
        End Using
    End Sub

    <Fact>
    Public Sub OMenuEditarDesfazRefazEApagaContandoOsSímbolos()
        Using P As New Programa()
            Dim Pauta = CType(P.Campo("PautaPictureBox"), PictureBox)
            ' Sem nada largado, UNDO só baixa a contagem.
            P.Menu("Editar", "UNDO")
            ' With nothing dropped, UNDO still lowers the count from 0 to -1. The REDO that
            ' follows, at index 2, has no next slot, so the count stays at the 2 that TrêsImagens
            ' set.
            Assert.Equal(-1, P.Campo("NumItensAdicionados"))
            Dim Imagens = TrêsImagens(P)
            P.Menu("Editar", "REDO")
            Assert.Equal(2, P.Campo("NumItensAdicionados"))

            P.Menu("Editar", "UNDO")
            Assert.Same(Imagens(1), Pauta.BackgroundImage)
            Assert.Equal(1, P.Campo("NumItensAdicionados"))
            P.Menu("Editar", "REDO")
            Assert.Same(Imagens(2), Pauta.BackgroundImage)
            Assert.Equal(2, P.Campo("NumItensAdicionados"))
            ' RESET puts the count back to 0 and replaces the image. The six expected boxes come
            ' from the menu steps above, so adding or removing a step changes that number.
            P.Menu("Editar", "RESET")
            Assert.Equal(0, P.Campo("NumItensAdicionados"))
            Assert.NotSame(Imagens(2), Pauta.BackgroundImage)
            Assert.Equal(6, P.Caixas.Count)
        End Using
    End Sub

    <Fact>
    Public Sub OMenuMostrarMostraOCódigoAMatrizEAApresentação()
        Using P As New Programa()
            Dim Texto = CType(P.Campo("CodeRichTextBox"), RichTextBox)
            Dim Matriz = CType(P.Campo("DataShow"), DataGridView)

            P.Menu("Mostrar", "MostrarCódigo")
            Assert.True(Texto.Visible)
            Assert.Contains("Código dos símbolos", Texto.Text)

            ' For column 2 of the grid, the column Name gives the sharp spelling and row 3 gives
            ' the flat spelling. The staff lookups choose between these two by Acidentes.
            P.Menu("Mostrar", "Matriz de consulta")
            Assert.True(Matriz.Visible)
            Assert.False(Texto.Visible)
            Assert.Equal("#DO 1", Matriz.Columns(2).Name)
            Assert.Equal("bRE 1", Matriz.Rows(3).Cells(2).Value)
            Assert.Equal("Piano Superior-#Y", Matriz.Rows(1).Cells(0).Value)

            ' Apresentação hides the grid and restores the start-up text that the launch test also
            ' checks.
            P.Menu("Mostrar", "Apresentação")
            Assert.False(Matriz.Visible)
            Assert.Contains("Dois pianos", Texto.Text)
            Assert.Empty(P.Caixas)
        End Using
    End Sub

    <Fact>
    Public Sub OMenuPlayTocaPorOrdemOsSímbolosGuardados()
        Using P As New Programa()
            ' Three symbols sit in slots 1 to 3: a quaver on sound 14, a rest and a semiquaver on
            ' 26. Only the two notes sound, 14 as MIDI 35 and 26 as 47, which is an offset of 21
            ' in both cases.
            P.Muda("NumItensAdicionados", 3)
            P.Muda("MatNotasDragDrop", New String() {Nothing, "_008#CSColcheia", "_004pSSPausa", "_016bCSSemiColcheia"})
            P.Muda("MatSomDragDrop", New Integer() {0, 14, 0, 26})
            P.Muda("MatPosDragDrop", New Point() {Point.Empty, New Point(195, 129), New Point(295, 129), New Point(395, 90)})
            P.Muda("MatIndexDragDrop", New Integer() {0, 10, 11, 6})

            Dim Som = Programa.Midi(Sub() P.Menu("Play", "Notação Adicionada (Icons)"))
            Assert.Equal({"on 35 100", "off 35", "on 47 100", "off 47"}, Programa.Notas(Som))
            Assert.True(CType(P.Campo("PautaRichTextBox"), RichTextBox).Visible)
            Assert.False(CType(P.Campo("CodeRichTextBox"), RichTextBox).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub OMenuAndamentoMudaODuraçãoDasNotas()
        Using P As New Programa()
            ' Each tempo item sets Andamento to 1, 2 or 3 and shows its own message. The slow
            ' value 3 is still in place when a quaver is timed, and that quaver must last at least
            ' 375 ms.
            P.Menu("Andamento", "Rápido")
            Assert.Equal(1, P.Campo("Andamento"))
            P.Menu("Andamento", "Intermédio")
            Assert.Equal(2, P.Campo("Andamento"))
            P.Menu("Andamento", "Lento")
            Assert.Equal(3, P.Campo("Andamento"))
            Dim Relógio = Stopwatch.StartNew()
            P.Chama("TemporizaçãoDaNota", 14, "_008#CSColcheia")
            Assert.InRange(Relógio.ElapsedMilliseconds, 375, 10000)
            Assert.Equal({"Andamento Rápido =1", "Andamento Normal = 2", "Andamento Lento = 3"}, P.Caixas)
        End Using
    End Sub

    <Fact>
    Public Sub OsItensQqMostramASuaMensagem()
        Using P As New Programa()
            Programa.Executa(Sub()
                                 ' Drop-down items titled qq from every top menu are clicked in
                                 ' menu order. The expected list repeats items 1 and 3 in that
                                 ' order.
                                 For Each Item In P.Form.MainMenuStrip.Items.Cast(Of ToolStripMenuItem)().SelectMany(Function(M) M.DropDownItems.Cast(Of ToolStripItem)()).Where(Function(M) M.Text = "qq").ToList()
                                     Item.PerformClick()
                                 Next
                             End Sub)
            Assert.Equal({"Menu Item 1 Clicked", "Menu Item 3 Clicked", "Menu Item 1 Clicked", "Menu Item 3 Clicked"}, P.Caixas)
        End Using
    End Sub

    <Fact>
    Public Sub CadaControloDaListaTemASuaDica()
        Using P As New Programa()
            ' Dica looks up the tooltip that the named ToolTip field gives a control. Element 0 of
            ' both label arrays is skipped, and the texts must match including their trailing
            ' spaces.
            Dim Dica = Function(Nome As String, Controlo As Object) CType(P.Campo(Nome), ToolTip).GetToolTip(CType(Controlo, Control))
            Assert.All(CType(P.Campo("lblOctave"), Label()).Skip(1), Sub(L) Assert.Equal("Octave", Dica("ttip", L)))
            Assert.All(CType(P.Campo("lblChords"), Label()).Skip(1), Sub(L) Assert.Equal("Chords...for UNDER piano", Dica("ttip2", L)))
            Assert.Equal("Instruments for - UNDER piano", Dica("ttip3", P.Campo("ChordsComboBoxInstruments")))
            Assert.Equal("Keys plays - TOP piano ", Dica("ttip5", P.Campo("ButtonSwitch2")))
            Assert.Equal("Instruments for - TOP piano", Dica("ttip7", P.Campo("SoloComboBoxInstruments")))
            Assert.Equal("Input some correction for Pianos ", Dica("ttip9", P.Campo("TextInput")))
            Assert.Equal("Choose Bemóis for your music ", Dica("ttip11", P.Campo("BemoisOrSus")))
            Assert.Equal("Apagar Notas  - Piano Inf", Dica("ttip15", P.Campo("GoBackInf")))
            Assert.Equal("Editar Pauta Manualmente ", Dica("ttip17", P.Campo("ManualRedrawBtn")))
            Assert.Empty(P.Caixas)
        End Using
    End Sub

    <Fact>
    Public Sub GetAssemblyFileVersionDáAVersãoDoFicheiro()
        Using P As New Programa()
            Dim Ficheiro As String = GetType(Global.SongWriter.SongWriter).Assembly.Location
            ' Called with an empty string, GetAssemblyFileVersion must equal the FileVersion that
            ' FileVersionInfo reads from the SongWriter assembly file.
            Assert.Equal(FileVersionInfo.GetVersionInfo(Ficheiro).FileVersion, P.Form.GetAssemblyFileVersion(""))
        End Using
    End Sub

End Class
