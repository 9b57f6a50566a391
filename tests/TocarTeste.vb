Imports System.Threading

''' <summary>
''' The keyboard jobs, driven through the controls' and the form's own events. A key's MIDI note is
''' its index + 21 + 12 per octave, so key k sounds k + 33 in octave 1.
''' </summary>
Public Class TocarTeste

    ''' <summary>
    ''' Each test gets a fresh instance of this class, so these arrays are read again from the
    ''' running form every time; all index into the same Label arrays that the form itself uses.
    ''' </summary>
    Private ReadOnly Superior As Label() = Campo(Of Label())("lblMuscKey")
    Private ReadOnly Inferior As Label() = Campo(Of Label())("lblChordscKey")
    ''' <summary>
    ''' Index 1 is the no-chord label and index 12 is the line where the form reports counts,
    ''' figures and page numbers.
    ''' </summary>
    Private ReadOnly Acordes As Label() = Campo(Of Label())("lblChords")
    Private ReadOnly Oitavas As Label() = Campo(Of Label())("lblOctave")

    ''' <summary>
    ''' Program changes end in C0 and note messages end in 90 or 80, so this keeps only the note-ons
    ''' and note-offs.
    ''' </summary>
    Private Shared Function Notas() As String()
        Return Midi().Where(Function(Linha) Not Linha.EndsWith("C0")).ToArray()
    End Function

    Private Shared Function Instrumento(Número As Integer) As String
        ' Packed like Liga and Desliga, with status C0 (program change, channel 0) in the low byte
        ' and the program in the next byte: 26 gives &H1AC0, logged as 00001AC0.
        Return (Número * &H100 + &HC0).ToString("X8")
    End Function

    ''' <summary>Solo, octave 1, sharps and no chord: the state the tests start from.</summary>
    Private Sub Solo()
        ' Solo mode, octave 1 and no chord are selected in this order; every test below calls this
        ' first, so it must leave each of the three selections set.
        Disparar(Campo(Of Button)("ButtonSwitch2"), "MouseDown", Clique())
        Disparar(Oitavas(1), "MouseDown", Clique())
        Disparar(Acordes(1), "MouseDown", Clique())
    End Sub

    ''' <summary>
    ''' Key 5 sounds 5 + 33 = 38, and each press sends the solo instrument's program change twice
    ''' before the note.
    ''' </summary>
    <Fact>
    Public Sub UmaTeclaSuperiorTocaÉCronometradaENomeiaAFiguraQueEscreveNaPauta()
        Na(Sub()
               Solo()
               LimparMidi()
               Disparar(Superior(5), "MouseDown", Clique())
               Assert.Equal(Color.Gray, Superior(5).BackColor)
           End Sub)
        ' Sleeping off the program's thread lets the press timer tick, so the count in label 12 is
        ' above zero, followed by asterisks.
        Thread.Sleep(300)
        Na(Sub()
               Assert.Matches("^[1-9]\d*\*\*\*", Acordes(12).Text)
               ' Fixing the count just before release makes the chosen figure predictable: 4096
               ' ticks give a crotchet with D: 1.
               NoMódulo("Teclas", "TicksCount", 4096)
               Disparar(Superior(5), "MouseUp", Clique())
               Dim Programa = Instrumento(Campo(Of Integer)("Instrument1InMemory"))
               Assert.Equal({Programa, Programa, Liga(38), Desliga(38)}, Midi())
               Assert.Equal(Color.White, Superior(5).BackColor)
               Assert.Equal("Seminima I: 4096 D: 1", Acordes(12).Text)
               Assert.Equal(Color.Green, Acordes(12).BackColor)
               ' MIC1 lies at 170 on the upper staff; the figure is drawn 20 px right of X, 24 wide.
               Assert.Equal(CorDasFiguras, NaPauta(Campo(Of Integer)("CoordenadaXSup") + 32, 170))
           End Sub)
    End Sub

    ''' <summary>
    ''' The D values are the tick count divided by a figure's length: 181/128 ≈ 1.41, 182/256 ≈ 0.71
    ''' and 25000/16384 ≈ 1.53. The 181/182 pair straddles √(128·256) ≈ 181.02, where the nearer
    ''' figure by ratio changes. Zero and 25000 match no figure, and the label stays gray.
    ''' </summary>
    <Theory>
    <InlineData(0, "Nota ???..I: 0 D: 0", "Gray")>
    <InlineData(181, "Quartifusa I: 181 D: 1.41", "Green")>
    <InlineData(182, "Semifusa I: 182 D: 0.71", "Green")>
    <InlineData(25000, "Nota ???..I: 25000 D: 1.53", "Gray")>
    Public Sub ODesvioDoToqueEscolheAFiguraMaisPróximaOuNenhuma(Tiques As Integer, Texto As String, Cor As String)
        Na(Sub()
               Solo()
               Disparar(Superior(8), "MouseDown", Clique())
               NoMódulo("Teclas", "TicksCount", Tiques)
               Disparar(Superior(8), "MouseUp", Clique())
               Assert.Equal(Texto, Acordes(12).Text)
               Assert.Equal(Color.FromName(Cor), Acordes(12).BackColor)
           End Sub)
    End Sub

    ''' <summary>
    ''' The timer is stopped so that only the two Ticks raised here move the count. Each Tick adds
    ''' 16: 112 → 128, which turns red, then 144, back to gray.
    ''' </summary>
    <Fact>
    Public Sub AContagemDoToqueFicaVermelhaSóNasMarcas()
        Dim Temporizador = DoMódulo(Of Windows.Forms.Timer)("Teclas", "TeclasMouseDown")
        Na(Sub()
               Temporizador.Stop()
               NoMódulo("Teclas", "TicksCount", 112)
               Disparar(Temporizador, "Tick")
               Assert.StartsWith("128***", Acordes(12).Text)
               Assert.Equal(Color.Red, Acordes(12).BackColor)
               Disparar(Temporizador, "Tick")
               Assert.StartsWith("144***", Acordes(12).Text)
               Assert.Equal(Color.Gray, Acordes(12).BackColor)
           End Sub)
    End Sub

    ''' <summary>
    ''' These go straight to the X server, so the wheel events reach the window the way a real mouse
    ''' sends them; XOpenDisplay with a null name opens the display named by DISPLAY.
    ''' </summary>
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (Nome As IntPtr) As IntPtr
    ''' <summary>
    ''' In X11, button 5 is the wheel turned down; each notch is a press followed by a release.
    ''' </summary>
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (Ecrã As IntPtr, Botão As Integer, Premido As Boolean, Atraso As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (Ecrã As IntPtr) As Integer

    ''' <summary>
    ''' The loop runs the same scroll and slide on the upper keyboard, then on the lower one.
    ''' </summary>
    <Fact>
    Public Sub DeslizarComOBotãoPremidoLargaATeclaEPremeAProxima()
        Dim Ecrã = XOpenDisplay(IntPtr.Zero)
        For Each Teclado In {Superior, Inferior}
            ' The wheel, turned over the window from its top, takes the form to its end, where the
            ' keyboards sit in the band that the slide reads; the press leaves the form there.
            Dim Fim, Agora As Point
            Na(Sub()
                   Solo()
                   ' The window as it opens: the presentation above, the focus on the first control in
                   ' the tab order.
                   Campo(Of MenuStrip)("MeuMenuStrip").Items(0).PerformClick()
                   ' Putting the focus on the first tab stop, as when the window opens, keeps the
                   ' focused control from dragging the scroll position elsewhere.
                   Janela.SelectNextControl(Janela, True, True, True, True)
                   Janela.ActiveControl.Focus()
                   ' AutoScrollPosition clamps a setting past the end, and its getter returns
                   ' negative coordinates, so Fim holds the end as the form reports it.
                   Janela.AutoScrollPosition = New Point(0, 10000)
                   Fim = Janela.AutoScrollPosition
                   Janela.AutoScrollPosition = Point.Empty
                   Cursor.Position = Janela.PointToScreen(New Point(400, 300))
               End Sub)
            ' Turned until the form is at its end: a notch sent before the pointer is over the window
            ' is lost.
            Aguardar(Function()
                         ' XFlush pushes the notch out at once; otherwise it could sit in Xlib's
                         ' buffer while the position is polled.
                         XTestFakeButtonEvent(Ecrã, 5, True, IntPtr.Zero)
                         XTestFakeButtonEvent(Ecrã, 5, False, IntPtr.Zero)
                         XFlush(Ecrã)
                         Na(Sub() Agora = Janela.AutoScrollPosition)
                         ' Aguardar gives up silently after three seconds, so the equality check
                         ' at the slide's end is what fails if the form never reached the end.
                         Return Agora = Fim
                     End Function)
            ' A press 30 px down the keys, at the end of the form, must not scroll it; the next
            ' assertion checks this.
            Deslizar(Teclado, 30)
            Na(Sub() Assert.Equal(Fim, Janela.AutoScrollPosition))
            ' Scrolled up a little, the keys sit lower in the window: low on the keys the slide
            ' still moves on.
            Na(Sub() Janela.AutoScrollPosition = New Point(0, -Fim.Y - 40))
            Deslizar(Teclado, 70)
        Next
    End Sub

    ''' <summary>Presses key 1 at this height of the keys, slides to key 3 and lets go.</summary>
    Private Shared Sub Deslizar(Teclado As Label(), Altura As Integer)
        ' EventoDownIII and EventoUpIII are shared methods called here on the test thread, not
        ' through Na, so the notes arrive while this thread polls the MIDI log.
        Dim Rato = GetType(Form1).Assembly.GetType("RalviRex.MouseEventsIII")
        ' Keys 1 and 3 sound 34 and 36; x 11 and the given height put the pointer inside each
        ' label.
        Na(Sub() Cursor.Position = Teclado(1).PointToScreen(New Point(11, Altura)))
        LimparMidi()
        Rato.GetMethod("EventoDownIII").Invoke(Nothing, Nothing)
        Aguardar(Function() Notas().Length >= 1)
        Na(Sub() Cursor.Position = Teclado(3).PointToScreen(New Point(11, Altura)))
        ' Two more messages are awaited because leaving key 1 must send its note-off before key
        ' 3's note-on.
        Aguardar(Function() Notas().Length >= 3)
        Rato.GetMethod("EventoUpIII").Invoke(Nothing, Nothing)
        Aguardar(Function() Notas().Length >= 4)
        ' Each Aguardar returns silently on timeout, so this assertion is the one that reports a
        ' slide that sent too few or wrongly ordered notes.
        Assert.Equal({Liga(34), Desliga(34), Liga(36), Desliga(36)}, Notas())
    End Sub

    ''' <summary>
    ''' Z is key 1 of the upper keyboard, sounding 34 in octave 1.
    ''' </summary>
    <Fact>
    Public Sub EmSoloCadaTeclaDoComputadorSoaUmaVezÉEscritaEPáraAoLargar()
        Na(Sub()
               Solo()
               ' As before any key of the upper keyboard has been held.
               NoCampo("Indíce", FiguraAoArrancar)
               LimparMidi()
               Dim X = Campo(Of Integer)("CoordenadaXSup")
               Disparar(Janela, "KeyDown", Tecla(Keys.Z))
               ' A second KeyDown without a KeyUp is what key autorepeat sends; the asserts show
               ' it neither sounds again nor moves the pen.
               Disparar(Janela, "KeyDown", Tecla(Keys.Z))
               Assert.Equal(X + 20, Campo(Of Integer)("CoordenadaXSup"))
               ' After one press the pen is at X + 20, so X + 52 is 32 px right of it, inside the
               ' figure drawn from 20 to 44 px right of the pen.
               Assert.Equal(CorDasFiguras, NaPauta(X + 52, 180))
               Assert.Equal(Color.Gray, Superior(1).BackColor)
               Disparar(Janela, "KeyUp", Tecla(Keys.Z))
               Assert.Equal({Liga(34), Desliga(34)}, Notas())
               Assert.Equal(Color.White, Superior(1).BackColor)
           End Sub)
    End Sub

    <Fact>
    Public Sub EmChordsOTecladoDoComputadorTocaOAcordeEscolhidoNoTecladoInferior()
        Na(Sub()
               Solo()
               ' ButtonSwitch1 selects chords mode; Acordes(2) is Major.
               Disparar(Campo(Of Button)("ButtonSwitch1"), "MouseDown", Clique())
               Disparar(Acordes(2), "MouseDown", Clique())
               LimparMidi()
               Dim X = Campo(Of Integer)("CoordenadaXInf")
               Disparar(Janela, "KeyDown", Tecla(Keys.A))
               ' A is key 25, and Major takes the keys 0, 4 and 7 above it; DOC3 lies at 235 on the lower staff.
               Assert.Equal({Liga(58), Liga(62), Liga(65)}, Notas())
               ' The pressed keys 25, 29 and 32 sound 58, 62 and 65, matching the note-ons above.
               Assert.All({25, 29, 32}, Sub(K) Assert.Equal(Color.Gray, Inferior(K).BackColor))
               Assert.Equal(CorDasFiguras, NaPauta(X + 52, 235))
               Disparar(Janela, "KeyUp", Tecla(Keys.A))
               ' All three note-ons come first, so the note-offs start at the fourth message.
               Assert.Equal({Desliga(58), Desliga(62), Desliga(65)}, Notas().Skip(3))
               Assert.All({25, 29, 32}, Sub(K) Assert.Equal(Color.White, Inferior(K).BackColor))

               ' With no chord, the same key gives a single note; the pen has moved twice by then,
               ' so the second figure is checked at X + 40 + 32 = X + 72.
               Disparar(Acordes(1), "MouseDown", Clique())
               LimparMidi()
               Disparar(Janela, "KeyDown", Tecla(Keys.A))
               Disparar(Janela, "KeyUp", Tecla(Keys.A))
               Assert.Equal({Liga(58), Desliga(58)}, Notas())
               Assert.Equal(CorDasFiguras, NaPauta(X + 72, 235))

               ' Back in solo, the same A key writes on the upper staff, whose pen advances by 20,
               ' and the test ends in solo mode.
               Disparar(Campo(Of Button)("ButtonSwitch2"), "MouseDown", Clique())
               LimparMidi()
               Dim XSup = Campo(Of Integer)("CoordenadaXSup")
               Disparar(Janela, "KeyDown", Tecla(Keys.A))
               Disparar(Janela, "KeyUp", Tecla(Keys.A))
               Assert.Equal({Liga(58), Desliga(58)}, Notas())
               Assert.Equal(XSup + 20, Campo(Of Integer)("CoordenadaXSup"))
           End Sub)
    End Sub

    <Fact>
    Public Sub CadaBotãoDeOitavaSobeTodasAsNotasDoze()
        Na(Sub()
               Solo()
               ' Octave n raises every note by 12 per step: Z and lower key 1 both sound 22 + 12n,
               ' 34 in octave 1 and 82 in octave 5.
               For Oitava = 1 To 5
                   Disparar(Oitavas(Oitava), "MouseDown", Clique())
                   LimparMidi()
                   Disparar(Janela, "KeyDown", Tecla(Keys.Z))
                   Disparar(Janela, "KeyUp", Tecla(Keys.Z))
                   Disparar(Inferior(1), "MouseDown", Clique())
                   Disparar(Inferior(1), "MouseUp", Clique())
                   Dim Nota = 22 + 12 * Oitava
                   Assert.Equal({Liga(Nota), Desliga(Nota), Liga(Nota), Desliga(Nota)}, Notas())
               Next
               ' Octave 1 is selected again, as Solo leaves it.
               Disparar(Oitavas(1), "MouseDown", Clique())
           End Sub)
    End Sub

    <Fact>
    Public Sub UmAcordeEscolhidoSoaNoTecladoInferiorComORatoEPáraAsMesmasNotas()
        Na(Sub()
               Solo()
               ' The chord label is found by its text; the Nothing check skips unset slots of the
               ' array.
               Dim Menor = Acordes.First(Function(L) L IsNot Nothing AndAlso L.Text = "Minor")
               Disparar(Menor, "MouseDown", Clique())
               ' The chosen chord turns light gray and the previous choice, Major, turns dark.
               Assert.Equal(Color.FromArgb(150, 150, 150), Menor.BackColor)
               Assert.Equal(Color.FromArgb(20, 20, 20), Acordes(2).BackColor)
               LimparMidi()
               Dim X = Campo(Of Integer)("CoordenadaXInf")
               Disparar(Inferior(13), "MouseDown", Clique())
               ' Minor takes the keys 0, 3 and 7 above key 13; DOC2 lies at 270 on the lower staff.
               Assert.Equal({Liga(46), Liga(49), Liga(53)}, Notas())
               Assert.All({13, 16, 20}, Sub(K) Assert.Equal(Color.Gray, Inferior(K).BackColor))
               Assert.Equal(CorDasFiguras, NaPauta(X + 52, 270))
               Disparar(Inferior(13), "MouseUp", Clique())
               Assert.Equal({Desliga(46), Desliga(49), Desliga(53)}, Notas().Skip(3))
               ' On release each key gets its resting colour back; key 16 is a black key.
               Assert.Equal({Color.White, Color.Black, Color.White}, {Inferior(13).BackColor, Inferior(16).BackColor, Inferior(20).BackColor})
               ' No chord is chosen again so that later key presses sound single notes.
               Disparar(Acordes(1), "MouseDown", Clique())
           End Sub)
    End Sub

    <Fact>
    Public Sub CadaCaixaDeInstrumentosMudaOSeuTecladoEMostraOSeuInstrumento()
        Dim Solista = Campo(Of ComboBox)("SoloComboBoxInstruments")
        Dim Acompanhamento = Campo(Of ComboBox)("ChordsComboBoxInstruments")
        Dim Nome = Campo(Of Label)("LblInstrumInfo")
        Dim Número = Campo(Of Label)("LblcomboInfo")
        Na(Sub()
               Solo()
               LimparMidi()
               ' Setting the index and setting the text both change the instrument; each change
               ' updates both labels and sends one program change.
               Solista.SelectedIndex = 26
               Assert.Equal({"026 Electric(guitar(jazz))", "26"}, {Nome.Text, Número.Text})
               Acompanhamento.Text = "040 Violin"
               Assert.Equal({"040 Violin", "40"}, {Nome.Text, Número.Text})
               Assert.Equal({Instrumento(26), Instrumento(40)}, Midi())
               LimparMidi()
               Disparar(Superior(5), "MouseDown", Clique())
               Disparar(Superior(5), "MouseUp", Clique())
               Disparar(Inferior(5), "MouseDown", Clique())
               Disparar(Inferior(5), "MouseUp", Clique())
               ' Each keyboard sends its own instrument, twice, before its note.
               Assert.Equal({Instrumento(26), Instrumento(26), Liga(38), Desliga(38),
                             Instrumento(40), Instrumento(40), Liga(38), Desliga(38)}, Midi())
               ' Both boxes return to index 0 so that later tests hear the default instrument.
               Solista.SelectedIndex = 0
               Acompanhamento.SelectedIndex = 0
           End Sub)
    End Sub

    <Fact>
    Public Sub OsBotõesSustenidoEBemolNomeiamEEscrevemAsTeclasPretas()
        Dim Bemóis = Campo(Of Button)("BemoisOrSus")
        Dim Sustenidos = Campo(Of Button)("SusOrBemois")
        Na(AddressOf Solo)
        ' Responder raises the click, reads the message box's text and closes it with OK, since a
        ' box left open would block the program's thread.
        Assert.Equal("Escolheu a Modalidade de Bemóis", Responder(Sub() Disparar(Bemóis, "MouseClick", Clique()), DialogResult.OK))
        Na(Sub()
               Assert.Equal({Color.Red, Color.Azure}, {Bemóis.BackColor, Sustenidos.BackColor})
               Dim X = Campo(Of Integer)("CoordenadaXSup")
               ' W is key 26.
               Disparar(Janela, "KeyDown", Tecla(Keys.W))
               Disparar(Janela, "KeyUp", Tecla(Keys.W))
               ' Key 26 is bREC3, at 105 on the upper staff, with the flat 5 px left of the figure.
               Assert.Equal("bREC3", Campo(Of String)("NotaSolo"))
               ' The pen moves to X + 20, so X + 36 is 4 px left of the figure's start at X + 40
               ' and falls on the accidental.
               Assert.Equal(CorDasFiguras, NaPauta(X + 36, 105))
           End Sub)
        Assert.Equal("Escolheu a Modalidade de Sustenidos", Responder(Sub() Disparar(Sustenidos, "MouseClick", Clique()), DialogResult.OK))
        Na(Sub()
               Dim X = Campo(Of Integer)("CoordenadaXSup")
               Disparar(Janela, "KeyDown", Tecla(Keys.W))
               Disparar(Janela, "KeyUp", Tecla(Keys.W))
               ' As a sharp it is #DOC3, at 110.
               Assert.Equal("#DOC3", Campo(Of String)("NotaSolo"))
               Assert.Equal(CorDasFiguras, NaPauta(X + 36, 110))
           End Sub)
    End Sub

    <Fact>
    Public Sub OsBotõesDePáginaPercorremAsImagensDaPautaETêmDicas()
        Dim Pauta = Campo(Of PictureBox)("PautaPictureBox")
        Na(Sub()
               Solo()
               For Each Lado In {"Sup", "Inf"}
                   Dim Memória = "MemPauta" & Lado
                   ' At most three notes are written, stopping once the staff memory holds at
                   ' least one page, so GoBack has a page to go back to.
                   For Nota = 1 To 3
                       If Lado = "Sup" Then
                           Disparar(Janela, "KeyDown", Tecla(Keys.Z))
                           Disparar(Janela, "KeyUp", Tecla(Keys.Z))
                       Else
                           Disparar(Inferior(1), "MouseDown", Clique())
                           Disparar(Inferior(1), "MouseUp", Clique())
                       End If
                       If Campo(Of Integer)(Memória) >= 1 Then Exit For
                   Next
                   Dim Página = Campo(Of Integer)(Memória)
                   Dim Imagens = Campo(Of Bitmap())("BitmapMemPauta" & Lado)
                   Disparar(Campo(Of Button)("GoBack" & Lado), "MouseDown", Clique())
                   ' Going back shows the exact bitmap stored for the previous page, and label 12
                   ' names the memory and its new value.
                   Assert.Same(Imagens(Página - 1), Pauta.BackgroundImage)
                   Assert.Equal(Memória & "= " & (Página - 1), Acordes(12).Text)
                   Disparar(Campo(Of Button)("GoOn" & Lado), "MouseDown", Clique())
                   Assert.Same(Imagens(Página), Pauta.BackgroundImage)
                   Assert.Equal(Memória & "= " & Página, Acordes(12).Text)
               Next
               For Each Dica In {("ttip12", "GoOnSup", "Retomar Notas Apagadas - Pauta Sup"), ("ttip13", "GoBackSup", "Apagar Notas  - Pauta Sup"),
                                 ("ttip14", "GoOnInf", "Retomar Notas Apagadas - Pauta Inf"), ("ttip15", "GoBackInf", "Apagar Notas  - Pauta Inf")}
                   Dim Botão = Campo(Of Button)(Dica.Item2)
                   ' The buttons are checked to sit directly on the form, as are the tooltips
                   ' bound to them.
                   Assert.Same(Janela, Botão.Parent)
                   Assert.Equal(Dica.Item3, Campo(Of ToolTip)(Dica.Item1).GetToolTip(Botão))
               Next
           End Sub)
        ' Forward from the last page is refused and leaves the page where it was.
        Dim Antes = Pauta.BackgroundImage
        For Each Limite In {("Sup", "Atingiu o limite  de memória .... Se continuar vai apagar os dados e reiniciá-la !"),
                            ("Inf", "Atingiu o limite  superior  da  PAUTA")}
            Dim Memória = "MemPauta" & Limite.Item1
            ' Eight is the last page; going forward from it raises the box instead of moving.
            Na(Sub() NoCampo(Memória, 8))
            Assert.Equal(Limite.Item2, Responder(Sub() Disparar(Campo(Of Button)("GoOn" & Limite.Item1), "MouseDown", Clique()), DialogResult.OK))
            Na(Sub()
                   Disparar(Campo(Of Button)("GoBack" & Limite.Item1), "MouseDown", Clique())
                   ' Seven after one step back shows the refused step left the page at 8.
                   Assert.Equal(Memória & "= 7", Acordes(12).Text)
               End Sub)
        Next
        ' The test leaves the staff showing the image it found.
        Na(Sub() Pauta.BackgroundImage = Antes)
    End Sub

    <Fact>
    Public Sub OTítuloMostraAMemóriaEOCPUEOsDoisTemporizadoresDesligamSeUmAoOutro()
        ' The title timer's state was recorded when the module started, before any test could
        ' change it.
        Assert.True(TítuloAoArrancar)
        Dim Título = DoMódulo(Of Windows.Forms.Timer)("Memória", "Tim1")
        Dim Toque = DoMódulo(Of Windows.Forms.Timer)("Teclas", "TeclasMouseDown")
        Na(Sub()
               Solo()
               Título.Start()
               Disparar(Superior(5), "MouseDown", Clique())
               ' Pressing a key stops the title timer and starts the press timer.
               Assert.Equal({False, True}, {Título.Enabled, Toque.Enabled})
               Título.Start()
               Disparar(Título, "Tick")
               Assert.False(Toque.Enabled)
               ' The title shows memory use and CPU as whole percentages.
               Assert.Matches("^\S+   1\.0\.0\.0  By Pedro Marques     Memory Used !!! = \d+ %  CPU : \d+ %$", Janela.Text)
               Toque.Start()
               Disparar(Toque, "Tick")
               Assert.False(Título.Enabled)
               ' The key is released so that no note is left sounding for the next test.
               Disparar(Superior(5), "MouseUp", Clique())
           End Sub)
    End Sub

End Class
