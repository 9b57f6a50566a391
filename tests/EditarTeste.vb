Imports System.Threading

''' <summary>
''' The staff editing jobs. A palette icon is dragged as a user drags it: the stand-in presses the
''' button over the icon, the pointer moves to the staff and the button is released there.
''' </summary>
Public Class EditarTeste

    Private ReadOnly Paleta As Label() = Campo(Of Label())("CharLabel")
    Private ReadOnly Pauta As PictureBox = Campo(Of PictureBox)("PautaPictureBox")
    Private ReadOnly Pairar As Label = Campo(Of Label)("InfoNoteLaBel")
    Private ReadOnly Menu As MenuStrip = Campo(Of MenuStrip)("MeuMenuStrip")

    ''' <summary>What the label beside the pointer showed while the icon hovered over the staff.</summary>
    Private Class Visto
        Public Visível As Boolean, Texto As String, Imagem As Image
    End Class

    ''' <summary>Drags the palette icon with this code name to a point of the staff image.</summary>
    Private Function Arrastar(Nome As String, Destino As Point) As Visto
        Dim Rato = GetType(Form1).Assembly.GetType("RalviRex.MouseEventsIII")
        Dim Origem As Point
        Dim Sobre As Point
        Na(Sub()
               Dim Ícone = Paleta.First(Function(L) L.Name = Nome)
               Janela.AutoScrollPosition = Point.Empty
               Campo(Of FlowLayoutPanel)("FlLayPanel").AutoScrollPosition = Point.Empty
               DirectCast(Ícone.Parent, ScrollableControl).ScrollControlIntoView(Ícone)
               Origem = Ícone.PointToScreen(New Point(18, 20))
               Sobre = Pauta.PointToScreen(Destino)
               Cursor.Position = Origem
           End Sub)
        Rato.GetMethod("EventoDownIII").Invoke(Nothing, Nothing)
        For Each Passo In {New Point(Origem.X + 5, Origem.Y + 5), New Point(Sobre.X, Sobre.Y + 1), Sobre}
            Thread.Sleep(250)
            Cursor.Position = Passo
        Next
        Aguardar(Function() Pairar.Visible)
        Thread.Sleep(200)
        Dim Hover As New Visto With {.Visível = Pairar.Visible, .Texto = Pairar.Text, .Imagem = Pairar.Image}
        Rato.GetMethod("EventoUpIII").Invoke(Nothing, Nothing)
        ' The drop hides the label again; the round trip lets it finish.
        Aguardar(Function() Not Pairar.Visible)
        Na(Sub()
           End Sub)
        Return Hover
    End Function

    Private Shared Function Registo(Campo As String) As Object
        Dim Matriz = Programa.Campo(Of Array)(Campo)
        Return Matriz.GetValue(Matriz.Length - 1)
    End Function

    <Fact>
    Public Sub UmaNotaArrastadaParaAPautaMostraOSeuNomeÉDesenhadaCronometradaERegistada()
        Dim Antes = Campo(Of Integer)("NumItensAdicionados")
        Dim Hover = Arrastar("_004nCSColcheia", New Point(100, 130))
        Assert.True(Hover.Visível)
        Assert.Equal("FAC2", Hover.Texto)
        Na(Sub()
               ' Dropped 5 px left of the pointer and 16 px above it, at the icon's size.
               Assert.Equal(CorDasFiguras, NaPauta(96, 115))
               Assert.Equal(2048, Campo(Of Integer)("UltimaNotaMusical"))
               Assert.Equal(Antes + 1, Campo(Of Integer)("NumItensAdicionados"))
               Assert.Equal({"_004nCSColcheia", 18, New Point(95, 114)},
                            {Registo("MatNotasDragDrop"), Registo("MatSomDragDrop"), Registo("MatPosDragDrop")})
               Assert.False(Pairar.Visible)
           End Sub)
        ' A flat note low on the staff is named from the flats of the lower rows.
        Assert.Equal("bSOLC4", Arrastar("_003bCSSeminima", New Point(200, 180)).Texto)
        Na(Sub() Assert.Equal(43, Registo("MatSomDragDrop")))
    End Sub

    <Fact>
    Public Sub CadaSímboloArrastadoTemOSeuEfeitoÉRegistado()
        Na(Sub() LimparMidi())
        Arrastar("_000cSS34", New Point(300, 100))
        Na(Sub()
               Assert.Equal(34, Campo(Of Integer)("Compasso"))
               ' Every symbol sounds note 60 of octave 2.
               Assert.Equal(Liga(105), Midi().Last())
               Assert.Equal("_000cSS34", Registo("MatNotasDragDrop"))
           End Sub)
        Arrastar("_000lSSLigacao", New Point(340, 100))
        Na(Sub() Assert.True(Campo(Of Boolean)("OpçãoLigação")))
        ' Left of the first note's place an accidental is the key's; further right it is a note's.
        Arrastar("_000wSSSus", New Point(50, 100))
        Na(Sub() Assert.Equal("Sustenido", Campo(Of String)("AcidentePermanente")))
        Arrastar("_000wSSBem", New Point(380, 100))
        Na(Sub()
               Assert.Equal("Bemól", Campo(Of String)("AcidenteIsolado"))
               Assert.Equal("Sustenido", Campo(Of String)("AcidentePermanente"))
           End Sub)
        Arrastar("_005pSSSemicolcheia", New Point(420, 100))
        Na(Sub()
               Assert.Equal(1024, Campo(Of Integer)("Silencio"))
               Assert.Equal("_005pSSSemicolcheia", Registo("MatNotasDragDrop"))
           End Sub)
        ' Above the staff's lines the icon is still drawn and recorded.
        Arrastar("_002nCSMinima", New Point(460, 2))
        Na(Sub()
               Assert.Equal("_002nCSMinima", Registo("MatNotasDragDrop"))
               Assert.Equal(CorDasFiguras, NaPauta(460, 0))
           End Sub)
    End Sub

    <Fact>
    Public Sub DesfazerERefazerPercorremAsImagensDasLargadasEOResetPergunta()
        ' Three steps into the memory, as after three drops; a note leaves its image as a symbol does.
        Na(Sub() NoCampo("IndiceMemPautaManual", 3))
        Arrastar("_003nCSSeminima", New Point(480, 130))
        Dim Nota = Pauta.BackgroundImage
        Arrastar("_000cSS44", New Point(500, 100))
        Dim Depois = Pauta.BackgroundImage
        Dim Índice = Campo(Of Integer)("IndiceMemPautaManual")
        Dim Imagens = Campo(Of Image())("BitmapMemPautaManual")
        Na(Sub()
               Assert.Equal({Nota, Depois}, {Imagens(Índice - 1), Imagens(Índice)})
               Disparar(Campo(Of Button)("ManualClearBtn"), "MouseClick", Clique())
               Assert.Same(Nota, Pauta.BackgroundImage)
               Disparar(Campo(Of Button)("ManualRedrawBtn"), "MouseClick", Clique())
               Assert.Same(Depois, Pauta.BackgroundImage)
               ' At the newest image redo keeps it.
               Disparar(Campo(Of Button)("ManualRedrawBtn"), "MouseClick", Clique())
               Assert.Same(Depois, Pauta.BackgroundImage)
           End Sub)
        ' The memory holds ten steps.
        Na(Sub() NoCampo("IndiceMemPautaManual", 10))
        Assert.Equal("Atingiu o limite da  memória...", Responder(Sub() Disparar(Campo(Of Button)("ManualRedrawBtn"), "MouseClick", Clique()), DialogResult.OK))
        Na(Sub() NoCampo("IndiceMemPautaManual", Índice))

        Dim Reset = Campo(Of Button)("ManualReset")
        Assert.Equal("Se Clicar em OK vai resetar o conteudo da pauta !", Responder(Sub() Disparar(Reset, "MouseClick", Clique()), DialogResult.Cancel))
        Assert.Same(Depois, Pauta.BackgroundImage)
        Responder(Sub() Disparar(Reset, "MouseClick", Clique()), DialogResult.OK)
        Na(Sub()
               Assert.NotSame(Depois, Pauta.BackgroundImage)
               Assert.Equal(0, NaPauta(505, 95).A)
               Assert.Equal(CorDasFiguras, NaPauta(20, 95))
               Assert.Equal(20, Campo(Of Integer)("CoordenadaXSup"))
           End Sub)
    End Sub

    <Fact>
    Public Sub UmBonecoEscolhidoNoPainelÉAImagemQueAcompanhaOArrasto()
        Dim Bonecos = Campo(Of FlowLayoutPanel)("BonecoFlLayPanel")
        Na(Sub()
               Menu.Items(2).PerformClick()
               Assert.True(Bonecos.Visible)
               Assert.False(Campo(Of FlowLayoutPanel)("FlLayPanel2").Visible)
               Disparar(Campo(Of Label())("BonecoLabel")(2), "MouseDown", Clique())
           End Sub)
        Dim Hover = Arrastar("_001nCSSemiBreve", New Point(540, 100))
        Assert.Same(Campo(Of Bitmap)("ImgBonecoCurrente"), Hover.Imagem)
        Assert.Equal(New Size(64, 64), Campo(Of Bitmap)("ImgBonecoCurrente").Size)
    End Sub

    <Fact>
    Public Sub OMenuMostraAApresentaçãoEOCódigoNoPainelDeCima()
        Dim Texto = Campo(Of RichTextBox)("CodeRichTextBox")
        Na(Sub()
               Menu.Items(2).PerformClick()
               Menu.Items(1).PerformClick()
               Assert.StartsWith("RalviRex - codigo", Texto.Text)
               Assert.Equal({True, True, False, False, False},
                            {Campo(Of FlowLayoutPanel)("FlLayPanel2").Visible, Texto.Visible, Campo(Of FlowLayoutPanel)("BonecoFlLayPanel").Visible,
                             Campo(Of RichTextBox)("PautaRichTextBox").Visible, Campo(Of DataGridView)("DataShow").Visible})
               Menu.Items(0).PerformClick()
               Assert.StartsWith("RalviRex" & vbLf & "Dois teclados de piano", Texto.Text)
               Assert.StartsWith("{\rtf", Texto.Rtf)
           End Sub)
    End Sub

    <Fact>
    Public Sub NoFimDaPautaPerguntaSeRecomeçaEOkDáUmaPautaVazia()
        Na(Sub()
               Disparar(Campo(Of Button)("ButtonSwitch2"), "MouseDown", Clique())
               NoCampo("CoordenadaXSup", 20)
               Disparar(Janela, "KeyDown", Tecla(Keys.Z))
               Disparar(Janela, "KeyUp", Tecla(Keys.Z))
               Assert.Equal(CorDasFiguras, NaPauta(72, 185))
               NoCampo("CoordenadaXSup", 7980)
           End Sub)
        Dim Pergunta = "Chegou ao Final da Pauta . Quer começar de Novo ? "
        Dim Deslizamento = Campo(Of FlowLayoutPanel)("FlLayPanel").HorizontalScroll
        Na(Sub() NoCampo("CoordenadaXInf", 20))
        Assert.Equal(Pergunta, Responder(Sub() Disparar(Janela, "KeyDown", Tecla(Keys.Z)), DialogResult.Cancel))
        Na(Sub()
               Disparar(Janela, "KeyUp", Tecla(Keys.Z))
               Assert.Equal(8000, Campo(Of Integer)("CoordenadaXSup"))
               Assert.Equal(CorDasFiguras, NaPauta(72, 185))
               ' The staff scrolls with the upper notes, whatever the lower staff's place.
               Assert.Equal(7800, Deslizamento.Value)
               ' Cancelled ten times on: past the scroll's end the question still comes.
               NoCampo("CoordenadaXSup", 8200)
           End Sub)
        Assert.Equal(Pergunta, Responder(Sub() Disparar(Janela, "KeyDown", Tecla(Keys.Z)), DialogResult.Cancel))
        Na(Sub()
               Disparar(Janela, "KeyUp", Tecla(Keys.Z))
               Assert.Equal(Deslizamento.Maximum, Deslizamento.Value)
               NoCampo("CoordenadaXSup", 7980)
           End Sub)
        Assert.Equal(Pergunta, Responder(Sub() Disparar(Janela, "KeyDown", Tecla(Keys.Z)), DialogResult.OK))
        Na(Sub()
               Disparar(Janela, "KeyUp", Tecla(Keys.Z))
               Assert.Equal(20, Campo(Of Integer)("CoordenadaXSup"))
               Assert.Equal(0, NaPauta(72, 185).A)
           End Sub)
    End Sub

End Class
