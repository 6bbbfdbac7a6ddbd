''' <summary>Jobs 2 to 10: the two pianos, the computer keys, octave, chords, instruments, # and b.</summary>
Public Class TocarTests

    ''' <summary>
    ''' One shared left-button press with a single click at (2, 2), so every simulated press lands
    ''' near the top-left corner of whichever control receives it.
    ''' </summary>
    Private Shared ReadOnly Rato As MouseEventArgs = Programa.Rato

    <Fact>
    Public Sub OPianoDeCimaTocaComORatoEEscreveANotaDepoisDeEscolherSustenidos()
        Using P As New Programa()
            ' The upper piano's keys as a label array, indexed by key number; in these assertions
            ' index 25 sounds MIDI note 46 and 26 sounds 47.
            Dim Teclas = CType(P.Campo("lblMuscKey"), Label())
            Dim Pauta = CType(P.Campo("PautaPictureBox"), PictureBox)
            ' Kept only as a reference: the tests treat a new BackgroundImage object as proof that
            ' a note was written on the staff.
            Dim Vazia As Image = Pauta.BackgroundImage

            ' Midi keeps only what was written to standard error during the action. A first press
            ' sends two program changes and then a note-on with velocity 100.
            Assert.Equal({"prog 0", "prog 0", "on 46 100"}, Programa.Midi(Sub() P.Evento(Teclas(25), "OnMouseDown", Rato)))
            Assert.Equal(Color.Gray, Teclas(25).BackColor)
            ' Before sharps or flats are chosen, a key sounds but nothing is written on the staff.
            Assert.Same(Vazia, Pauta.BackgroundImage)
            Assert.Equal({"off 46"}, Programa.Midi(Sub() P.Evento(Teclas(25), "OnMouseUp", Rato)))
            Assert.Equal(Color.White, Teclas(25).BackColor)

            ' The event is raised on the button itself through reflection on the interface thread,
            ' so no real pointer is involved.
            P.Evento(CType(P.Campo("SusOrBemois"), Button), "OnMouseClick", Rato)
            ' Clica sends OnMouseDown and then OnMouseUp with the same arguments, making a full
            ' press and release.
            P.Clica(Teclas(26))
            Assert.Equal(Color.Black, Teclas(26).BackColor)
            Assert.NotSame(Vazia, Pauta.BackgroundImage)
            Assert.Equal("80X94", CType(P.Campo("LabelInfo2"), Label).Text)

            ' No fim da pauta, quem recusa recomeçar continua a escrever, sem erro.
            P.Resposta = "Cancel"
            ' The X coordinate is set at the scroll maximum and then 300 px past it. With Resposta
            ' set to Cancel, the timer presses Cancel on each end-of-staff box and records its
            ' text in Caixas.
            Dim Fim As Integer = CType(P.Campo("FlLayPanel"), Panel).HorizontalScroll.Maximum
            For Each X As Integer In {Fim, Fim + 300}
                ' Muda writes the private field by reflection directly, not on the interface
                ' thread, before the click that reads it.
                P.Muda("CoordenadaXSup", X)
                P.Clica(Teclas(27))
            Next
            ' Each of the two placements raises exactly one box; a third would mean a box repeated
            ' without the test seeing an error.
            Assert.Equal(2, P.Caixas.Where(Function(C) C.StartsWith("Chegou ao Final da Pauta")).Count())
        End Using
    End Sub

    <Fact>
    Public Sub DeslizarComOBotãoPremidoLargaUmaTeclaECarregaNaSeguinte()
        Using P As New Programa()
            ' The same glide is run on the upper and the lower piano.
            For Each Teclado As String In {"lblMuscKey", "lblChordscKey"}
                Dim Teclas = CType(P.Campo(Teclado), Label())
                ' The key must be visible, because xdotool moves the real pointer on the X display
                ' and hits whatever lies at the screen point.
                Programa.Executa(Sub() P.Form.ScrollControlIntoView(Teclas(27)))
                ' (11, 70) is a point inside the key label; Ecrã converts it with PointToScreen on
                ' the interface thread.
                Dim Primeira As Point = P.Ecrã(Teclas(25), New Point(11, 70))
                Dim Segunda As Point = P.Ecrã(Teclas(27), New Point(11, 70))
                ' Notas drops the program changes, so only the order of note-on and note-off
                ' messages is compared.
                Dim Som = Programa.Notas(Programa.Midi(Sub()
                                                  Programa.X($"mousemove {Primeira.X} {Primeira.Y} mousedown 1")
                                                  ' Real input arrives asynchronously, so each pause
                                                  ' gives the interface thread time to handle one step
                                                  ' before the next one is sent.
                                                  Threading.Thread.Sleep(400)
                                                  Programa.X($"mousemove {Segunda.X} {Segunda.Y}")
                                                  Threading.Thread.Sleep(1000)
                                                  Programa.X("mouseup 1")
                                                  Threading.Thread.Sleep(400)
                                              End Sub))
                Assert.Equal("on 46 100", Som.First())
                ' The index of off 46 must lie between 1 and the index just before on 48, so the
                ' first key is released before the second sounds. If a message is missing, IndexOf
                ' returns -1 and the assertion fails.
                Assert.InRange(Som.IndexOf("off 46"), 1, Som.IndexOf("on 48 100") - 1)
                Assert.Equal("off 48", Som.Last())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AsTeclasDoComputadorTocamOPianoDeCimaNoModoInicialENoSolo()
        Using P As New Programa()
            Dim Teclas = CType(P.Campo("lblMuscKey"), Label())
            Dim Pauta = CType(P.Campo("PautaPictureBox"), PictureBox)
            ' Key turns a computer key into a piano key index: A gives 25, W 26, Z 1, D1 49. Q
            ' gives 0, and later in the test Q plays nothing.
            Assert.Equal({25, 26, 1, 49, 0}, {Keys.A, Keys.W, Keys.Z, Keys.D1, Keys.Q}.Select(Function(K) CInt(P.Chama("Key", K))))

            P.Evento(CType(P.Campo("SusOrBemois"), Button), "OnMouseClick", Rato)
            Dim Antes As Image = Pauta.BackgroundImage
            ' Once sharps are chosen, the A key both sounds the note and writes it on the staff.
            Assert.Equal({"prog 0", "on 46 100"}, Programa.Midi(Sub() P.Tecla("OnKeyDown", Keys.A)))
            Assert.Equal(Color.Gray, Teclas(25).BackColor)
            Assert.NotSame(Antes, Pauta.BackgroundImage)
            ' A second KeyDown while A is still held sends nothing, so repeated key-downs do not
            ' retrigger the note.
            Assert.Empty(Programa.Midi(Sub() P.Tecla("OnKeyDown", Keys.A)))
            Assert.Equal({"off 46"}, Programa.Midi(Sub() P.Tecla("OnKeyUp", Keys.A)))
            Assert.Equal(Color.White, Teclas(25).BackColor)
            ' After the release, the same key plays again, and the program change is sent again
            ' before the note.
            Assert.Equal({"prog 0", "on 46 100"}, Programa.Midi(Sub() P.Tecla("OnKeyDown", Keys.A)))
            P.Tecla("OnKeyUp", Keys.A)

            ' ButtonSwitch2 changes the mode; in this mode W still sounds 47 and Q stays silent.
            P.Evento(CType(P.Campo("ButtonSwitch2"), Button), "OnMouseDown", Rato)
            Assert.Equal({"prog 0", "on 47 100"}, Programa.Midi(Sub() P.Tecla("OnKeyDown", Keys.W)))
            Assert.Equal({"off 47"}, Programa.Midi(Sub() P.Tecla("OnKeyUp", Keys.W)))
            Assert.Equal(Color.Black, Teclas(26).BackColor)
            Assert.Empty(Programa.Midi(Sub() P.Tecla("OnKeyDown", Keys.Q)))
            ' After every key is released, the list of held keys is empty.
            Assert.Empty(CType(P.Campo("ListKeyPress"), List(Of Integer)))
        End Using
    End Sub

    <Fact>
    Public Sub AsTeclasDoComputadorTocamAcordesEUmaSóNotaNoPianoDeBaixo()
        Using P As New Programa()
            Dim Teclas = CType(P.Campo("lblChordscKey"), Label())
            Dim Acordes = CType(P.Campo("lblChords"), Label())
            Dim Pauta = CType(P.Campo("PautaPictureBox"), PictureBox)
            ' ButtonSwitch1 sends the computer keys to the lower piano.
            P.Evento(CType(P.Campo("ButtonSwitch1"), Button), "OnMouseDown", Rato)

            ' Chord label 2 turns key A into root 46 plus 4 and 7 semitones (50 and 53), and all
            ' three keys turn grey.
            P.Evento(Acordes(2), "OnMouseDown", Rato)
            Dim Antes As Image = Pauta.BackgroundImage
            Assert.Equal({"on 46 100", "on 50 100", "on 53 100"}, Programa.Notas(Programa.Midi(Sub() P.Tecla("OnKeyDown", Keys.A))))
            Assert.All({25, 29, 32}, Sub(T) Assert.Equal(Color.Gray, Teclas(T).BackColor))
            Assert.NotSame(Antes, Pauta.BackgroundImage)
            Assert.Equal({"off 46", "off 50", "off 53"}, Programa.Midi(Sub() P.Tecla("OnKeyUp", Keys.A)))
            Assert.All({25, 29, 32}, Sub(T) Assert.Equal(Color.White, Teclas(T).BackColor))

            ' Chord label 5 adds a fourth note 9 semitones above the root (55).
            P.Evento(Acordes(5), "OnMouseDown", Rato)
            Antes = Pauta.BackgroundImage
            Assert.Equal({"on 46 100", "on 50 100", "on 53 100", "on 55 100"}, Programa.Notas(Programa.Midi(Sub() P.Tecla("OnKeyDown", Keys.A))))
            Assert.NotSame(Antes, Pauta.BackgroundImage)
            Assert.Equal({"off 46", "off 50", "off 53", "off 55"}, Programa.Midi(Sub() P.Tecla("OnKeyUp", Keys.A)))

            P.Evento(CType(P.Campo("SusOrBemois"), Button), "OnMouseClick", Rato)
            ' Label 1 selects no chord, so the lower piano plays the root alone and sends a
            ' program change first.
            P.Evento(Acordes(1), "OnMouseDown", Rato)
            Antes = Pauta.BackgroundImage
            Assert.Equal({"prog 0", "on 46 100"}, Programa.Midi(Sub() P.Tecla("OnKeyDown", Keys.A)))
            Assert.NotSame(Antes, Pauta.BackgroundImage)
            Assert.Equal({"off 46"}, Programa.Midi(Sub() P.Tecla("OnKeyUp", Keys.A)))
            Assert.Equal(Color.White, Teclas(25).BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub OPianoDeBaixoTocaComORatoUmAcordeOuUmaNota()
        Using P As New Programa()
            Dim Teclas = CType(P.Campo("lblChordscKey"), Label())
            Dim Acordes = CType(P.Campo("lblChords"), Label())

            ' Chord label 7 gives 46, 49 (+3) and 53 (+7).
            P.Evento(Acordes(7), "OnMouseDown", Rato)
            Assert.Equal({"on 46 100", "on 49 100", "on 53 100"}, Programa.Notas(Programa.Midi(Sub() P.Evento(Teclas(25), "OnMouseDown", Rato))))
            Assert.All({25, 28, 32}, Sub(T) Assert.Equal(Color.Gray, Teclas(T).BackColor))
            Assert.Equal({"off 46", "off 49", "off 53"}, Programa.Midi(Sub() P.Evento(Teclas(25), "OnMouseUp", Rato)))
            ' Each key goes back to its own colour on release, so key 28 returns to black.
            Assert.Equal({Color.White, Color.Black, Color.White}, {25, 28, 32}.Select(Function(T) Teclas(T).BackColor))

            P.Evento(Acordes(1), "OnMouseDown", Rato)
            Assert.Equal({"on 46 100"}, Programa.Notas(Programa.Midi(Sub() P.Evento(Teclas(25), "OnMouseDown", Rato))))
            Assert.Equal({"off 46"}, Programa.Midi(Sub() P.Evento(Teclas(25), "OnMouseUp", Rato)))
            Assert.Equal(Color.White, Teclas(25).BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub AOitavaEscolhidaSobeAsNotasDozeMeiosTonsPorOitava()
        Using P As New Programa()
            Dim Oitavas = CType(P.Campo("lblOctave"), Label())
            ' With octave label 3, key A sounds 82, which is 46 + 3 × 12.
            P.Evento(Oitavas(3), "OnMouseDown", Rato)
            Assert.Equal(3, CInt(P.Campo("Octave")))
            ' The chosen label turns light grey and the others stay dark.
            Assert.Equal(Color.FromArgb(150, 150, 150), Oitavas(3).BackColor)
            Assert.Equal(Color.FromArgb(20, 20, 20), Oitavas(1).BackColor)
            Assert.Equal({"on 82 100"}, Programa.Notas(Programa.Midi(Sub() P.Tecla("OnKeyDown", Keys.A))))
            Assert.Equal({"off 82"}, Programa.Midi(Sub() P.Tecla("OnKeyUp", Keys.A)))
        End Using
    End Sub

    <Fact>
    Public Sub AEtiquetaDeAcordeEscolheOAcordeOuNenhum()
        Using P As New Programa()
            Dim Acordes = CType(P.Campo("lblChords"), Label())
            P.Evento(Acordes(9), "OnMouseDown", Rato)
            ' Label 9 names the chord and marks that a chord exists; label 1 clears the flag and
            ' sets the name text checked just below.
            Assert.Equal("Diminuto", P.Campo("ChordsName"))
            Assert.True(CBool(P.Campo("VerifyChordsExist")))
            Assert.Equal(Color.FromArgb(150, 150, 150), Acordes(9).BackColor)
            P.Evento(Acordes(1), "OnMouseDown", Rato)
            Assert.Equal("Chors =0", P.Campo("ChordsName"))
            Assert.False(CBool(P.Campo("VerifyChordsExist")))
        End Using
    End Sub

    <Fact>
    Public Sub OsInstrumentosEscolhidosMudamOProgramaAntesDasNotasDeCadaPiano()
        Using P As New Programa()
            Dim Solo = CType(P.Campo("SoloComboBoxInstruments"), ComboBox)
            Dim Acompanhamento = CType(P.Campo("ChordsComboBoxInstruments"), ComboBox)
            Dim Info = CType(P.Campo("LblInstrumInfo"), Label)

            ' Setting SelectedIndex on the interface thread sends one program change at once. The
            ' next key press still sends two before its note.
            Assert.Equal({"prog 73"}, Programa.Midi(Sub() Programa.Executa(Sub() Solo.SelectedIndex = 73)))
            Assert.Equal("073 Flute", Info.Text)
            Assert.Equal({"prog 73", "prog 73", "on 46 100"}, Programa.Midi(Sub() P.Evento(CType(P.Campo("lblMuscKey"), Label())(25), "OnMouseDown", Rato)))
            ' Text typed into the combo box is put back to the selected instrument's name on key
            ' up.
            Programa.Executa(Sub() Solo.Text = "Flauta")
            P.Evento(Solo, "OnKeyUp", New KeyEventArgs(Keys.A))
            Assert.Equal("073 Flute", Solo.Text)

            ' The accompaniment combo box works the same way for the lower piano.
            Assert.Equal({"prog 24"}, Programa.Midi(Sub() Programa.Executa(Sub() Acompanhamento.SelectedIndex = 24)))
            Assert.Equal("024 Acoustic guitar (nylon)", Info.Text)
            Assert.Equal({"prog 24", "prog 24", "on 46 100"}, Programa.Midi(Sub() P.Evento(CType(P.Campo("lblChordscKey"), Label())(25), "OnMouseDown", Rato)))
        End Using
    End Sub

    <Fact>
    Public Sub SustenidosEBemóisDãoONomeEOSinalDaNota()
        Using P As New Programa()
            Dim Teclas = CType(P.Campo("lblMuscKey"), Label())
            Dim Pauta = CType(P.Campo("PautaPictureBox"), PictureBox)
            ' Colour of the sharp or flat sign drawn on the staff.
            Dim Ícone As Color = Color.FromArgb(26, 26, 96)
            ' Cada nota numa zona vazia da pauta; o sinal ocupa 20 x 20 a 5 px da cabeça da nota.
            Dim Escreve = Function(Tecla As Integer, X As Integer, Y As Integer) As Boolean
                              ' Setting the coordinate to X - 20 makes the click write the note at
                              ' X. The sampled pixel (X + 17, Y - 8) falls where the sign would be
                              ' drawn.
                              P.Muda("CoordenadaXSup", X - 20)
                              P.Clica(Teclas(Tecla))
                              Return CType(Pauta.BackgroundImage, Bitmap).GetPixel(X + 17, Y - 8).ToArgb() = Ícone.ToArgb()
                          End Function

            ' With flats chosen, key 26 is written as bRE 3 with a sign, and key 25 as DO 3 with
            ' none.
            P.Evento(CType(P.Campo("BemoisOrSus"), Button), "OnMouseClick", Rato)
            Assert.True(Escreve(26, 200, 105))
            Assert.Equal("bRE 3", P.Campo("NotaSolo"))
            Assert.False(Escreve(25, 300, 110))
            Assert.Equal("DO 3", P.Campo("NotaSolo"))

            ' With sharps chosen, key 26 becomes #DO 3 at height 110, the same height as DO 3, and
            ' it carries a sign.
            P.Evento(CType(P.Campo("SusOrBemois"), Button), "OnMouseClick", Rato)
            Assert.True(Escreve(26, 400, 110))
            Assert.Equal("#DO 3", P.Campo("NotaSolo"))
        End Using
    End Sub

End Class
