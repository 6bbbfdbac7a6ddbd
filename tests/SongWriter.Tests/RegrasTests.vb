''' <summary>The rules the jobs rest on: the staff table, the note found under the pointer, the memory slots.</summary>
Public Class RegrasTests

    <Fact>
    Public Sub AMatrizDaPautaDáAAlturaDeCadaNotaNasDuasPautas()
        Using P As New Programa()
            Dim Matriz = CType(P.Campo("MemóriaPauta"), DataGridView)
            Dim Valor = Function(Linha As Integer, Coluna As Integer) CStr(Matriz.Rows(Linha).Cells(Coluna).Value)

            Assert.Equal({"Enumeração", "14"}, {Valor(0, 0), Valor(0, 14)})
            ' Com sustenidos, DO 3 e #DO 3 partilham a altura; RE 3 fica um degrau (5 px) acima.
            Assert.Equal({"110", "110", "105"}, {Valor(1, 25), Valor(1, 26), Valor(1, 27)})
            Assert.Equal({"180", "5"}, {Valor(1, 1), Valor(1, 61)})
            ' Na pauta de baixo, uma altura fora de 100 a 300 passa a 310.
            Assert.Equal({"310", "235"}, {Valor(2, 1), Valor(2, 25)})
            ' Com bemóis a partilha desloca-se: bRE 3 fica com RE 3, e DO 3 sozinho.
            Assert.Equal({"DO 3", "bRE 3", "RE 3"}, {Valor(3, 25), Valor(3, 26), Valor(3, 27)})
            Assert.Equal({"110", "105", "105"}, {Valor(4, 25), Valor(4, 26), Valor(4, 27)})
            Assert.Equal({"235", "230", "230"}, {Valor(5, 25), Valor(5, 26), Valor(5, 27)})
        End Using
    End Sub

    <Fact>
    Public Sub ANotaDebaixoDoPonteiroDependeDoTipoDeSímboloEDaPauta()
        Using P As New Programa()
            Dim Procura = Function(Y As Integer, Símbolo As String) As String
                              If Not CBool(P.Chama("ObtençãoDaNotaPelaCoordenada", Y, Símbolo)) Then Return "nenhuma"
                              Return P.Campo("RetornaNomeDaNota") & " " & P.Campo("NotaFinalNoDrop") & " " & P.Campo("ColocaçãoGuiadaDaNota")
                          End Function
            Assert.Equal("bRE 3 26 105", Procura(105, "_016bCSSemiColcheia"))
            Assert.Equal("DO 3 25 110", Procura(110, "_001nCSSemiBreve"))
            Assert.Equal("DO 3 25 235", Procura(235, "_001nCSSemiBreve"))
            Assert.Equal("#DO 3 26 235", Procura(235, "_008#CSColcheia"))
            Assert.Equal("nenhuma", Procura(147, "_008#CSColcheia"))
            Assert.Equal("nenhuma", Procura(110, "_016_CSSemiColcheia"))
            Assert.Equal("nenhuma", Procura(110, "_004pSSPausa"))
        End Using
    End Sub

    <Fact>
    Public Sub AsQuatroNotasDeUmAcordeTomamOsNomesDosSustenidosOuDosBemóis()
        Using P As New Programa()
            Dim Nomeia = Function(Botão As String) As String()
                             P.Evento(CType(P.Campo(Botão), Button), "OnMouseClick", Programa.Rato)
                             Assert.True(CBool(P.Chama("DesignaçãoDaNotaPianoInfChords", CByte(25), CByte(29), CByte(32), CByte(35))))
                             Return CType(P.Campo("NotaChordsName"), String())
                         End Function
            Assert.Equal({Nothing, "DO 3", "MI 3", "SOL 3", "#LA 3"}, Nomeia("SusOrBemois"))
            Assert.Equal({Nothing, "DO 3", "MI 3", "SOL 3", "bSI 3"}, Nomeia("BemoisOrSus"))
            Assert.Equal(8, P.Caixas.Where(Function(C) C.StartsWith("Tocou a nota")).Count())
        End Using
    End Sub

    <Fact>
    Public Sub CadaNotaEscritaGuardaAPautaNaMemóriaDaSuaColuna()
        Using P As New Programa()
            Dim Sup = CType(P.Campo("BitmapMemPautaSup"), Bitmap())
            Dim Pauta = CType(P.Campo("PautaPictureBox"), PictureBox)
            ' Memória de 10 imagens, uma a cada 20 px a partir de x = 40; depois de 220 volta ao início.
            For Each Caso In {({140, 5}), ({300, 5}), ({440, 2})}
                P.Chama("ColocaçãoEmPautaWithPictureBoxPSup", Caso(0), 110, False, False)
                Assert.Equal(Caso(1), P.Campo("MemPauta"))
                Assert.Same(Pauta.BackgroundImage, Sup(Caso(1)))
            Next
        End Using
    End Sub

End Class
