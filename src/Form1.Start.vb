' Builds and starts the main window and turns computer keys into notes. The Load handler opens a
' separate progress window, then calls the builders in a fixed order, opens the MIDI output and
' shows the main window once the bar is full. The order matters: the menu must exist before the
' top panels, which are placed under its height, and ConstruçãoDeVáriosObjectos must create the
' buttons, arrays and key list before the builders and key handlers use them. KeyDown plays a note
' or a chord according to ModeKeysDown and records the held key in ListKeyPress. KeyUp stops the
' note, forgets the key and repaints the piano key's label. FormClosed closes the MIDI handle that
' Load opened.
Imports System.IO
Imports System.Math
Imports System.Reflection
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub SongWriter_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Any error in the builders jumps to label 1, which shows the message and skips the
        ' remaining steps, including showing the main window.
        On Error GoTo 1
        Me.Name = "SongWriter"
        ' Only a warning: the load goes on even when the icon collection and its names array
        ' differ in size.
        If IconsCollection.Count <> IconNames.Count Then
            MsgBox("A colecção de itens " & IconsCollection.Count & " e a matriz com os seus  nomes divergem " & IconNames.Count)
        End If
        AllowTransparency = True
        Application.EnableVisualStyles()
        Visible = False
        IsMdiContainer = False

        ' The progress window must exist before the first ProBarProgression, which steps its bar.
        ContruçãoDaProgressBarEmNovoForm(sender, e)

        frmProgressBar.PerformAutoScale()
        ProBarProgression(sender, e)

        ' Runs before the panel builders, because they place FlLayPanel2 and BonecoFlLayPanel at
        ' MainMenuStrip.Height.
        ImplementaçãoDeMenuStrip()
        MyProgressBar.PerformStep()

        ConfiguraçãoDoFormPrincipal()
        PainelDeDeslizamentoHorizontalSuperior()
        PainelDeDeslizamentoHorizontalInferior()
        ProBarProgression(sender, e)
        frmProgressBar.PerformAutoScale()

        ConstruçãoDeVáriosObjectos()
        ProBarProgression(sender, e)
        ConstruçãoDoMotorPrincipal()
        VisualizaçãoDoMotorPrincipal()
        ProBarProgression(sender, e)

        CreateMusicalKeyBoard()
        CreateChordsKeyBoard()
        CreateOctaveButtons()
        CreateChordsButtons()
        ProBarProgression(sender, e)

        CreateComboBoxSoloInstruments()
        CreateComboBoxChordsInstruments()
        CreateButtonsSwicht()
        ProBarProgression(sender, e)

        CreatePanelPautaWithPictureBox()
        ProBarProgression(sender, e)
        ConstruindoMemóriaPautaComSustenidos()
        AdicionandoLinhasMemóriaPautaComBemóis()
        ProBarProgression(sender, e)

        MostroárioMusical()
        ProBarProgression(sender, e)

        ComandosParaGerirEscritaNaPauta()
        LoadTooltips()

        ' The MIDI mapper device is opened with no callback. The handle goes to hMidiOut, which
        ' the play and stop routines use and FormClosed closes.
        NativeMethodsIII.midiOutOpen(hMidiOut, NativeMethodsIII.MIDI_MAPPER, 0, 0, NativeMethodsIII.CALLBACK_NULL)

        ' This is the same flag and call that the "Apresentação" menu item uses, so the window
        ' opens on the presentation.
        ApresentaçãoBoolean = True
        ApresentaçõesNaRichtextBox()
        ProBarProgression(sender, e)

        ' Ten ProBarProgression calls plus the direct PerformStep give 11 steps, which equals
        ' Maximum. If a step is removed, the bar never fills and this block never runs.
        If MyProgressBar.Value >= MyProgressBar.Maximum Then
            MyProgressBar.Dispose()
            frmProgressBar.Close()
            Me.ResumeLayout(False)
            Me.Visible = True
            CountLoops = 1
            ' Puts the scrolled form back at its top after all the controls have been added.
            Me.VerticalScroll.Value = 0
        End If
        Exit Sub
1:      MsgBox("Erro detectado no Load do projecto :    " & ErrorToString())
    End Sub


    Private Sub SongWriter_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Windows repeats KeyDown while a key is held. A key already in ListKeyPress is ignored
        ' until KeyUp removes it, so each press sounds once.
        If ListKeyPress.Contains(e.KeyCode) Then Exit Sub
        ' Keys that Key maps to 0 are ignored and are never added to ListKeyPress.
        If Key(e.KeyCode) = 0 Then Exit Sub

        ' An empty mode is treated as Solo.
        If ModeKeysDown = "Solo" Or ModeKeysDown = "" Then
            DesignaçãoDaNotaPianoSup(KeySolo(e.KeyCode))
            ' Each note moves the upper staff's X on by EspassamentoEntreNotas (20), so an X of 40
            ' becomes 60 before the Y of the note is worked out.
            CoordenadaXSup = CoordenadaXSup + EspassamentoEntreNotas
            ObtençãoCoordenadaYSup(NotaSolo, CoordenadaXSup)

            PlayMusicalNote(KeySolo(e.KeyCode), VolumeKey, Octave)

        ElseIf ModeKeysDown = "Chords" Then

            Dim k As Integer
            ' If several chord labels are grey, the last one found wins. If none is grey,
            ' KeyChordsName keeps its previous value.
            For k = 1 To 11
                If lblChords(k).BackColor = Color.FromArgb(150, 150, 150) Then
                    KeyChordsName = lblChords(k).Text
                End If
            Next

            ' The label text "Chors =0" (the first entry of NamedChords) means single notes on the
            ' lower keyboard. Any other name plays that chord.
            If KeyChordsName <> "" And KeyChordsName <> "Chors =0" Then

                ' KeyUp reads VerifyChordsExist to choose between releasing a chord and releasing
                ' a single lower note.
                VerifyChordsExist = True
                lblChordsWithKey_KeyDown(sender, e)

            ElseIf KeyChordsName <> "" And KeyChordsName = "Chors =0" Then

                VerifyChordsExist = False

                DesignaçãoDaNotaPianoInf(KeyChords(e.KeyCode))
                CoordenadaXInf = CoordenadaXInf + EspassamentoEntreNotas
                ObtençãoCoordenadaYInf(NotaChords, CoordenadaXInf)

                PlayMusicalChords(KeyChords(e.KeyCode), VolumeKey, Octave)
            Else
                ' An empty chord name only shows a message, but the key is still recorded below.
                MsgBox("New Mystery... ")

            End If
        End If
        ' The key is recorded in every branch, so its next KeyDown is ignored until KeyUp.
        ListKeyPress.Add(e.KeyCode)
    End Sub

    Private Sub SongWriter_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If ModeKeysDown = "Solo" Or ModeKeysDown = "" Then
            ' KeyUp does not check Key, and removing a key that is not in ListKeyPress does
            ' nothing.
            OffMusicalNote(KeySolo(e.KeyCode), Octave)

            ListKeyPress.Remove(e.KeyCode)
            Try
                ' Msg.Note is used as the index of the piano label. The label gets back its white
                ' or black colour according to which array built in ConstruçãoDoMotorPrincipal
                ' holds that number. Keys that KeySolo maps to 0 leave the colour alone, and any
                ' exception here is ignored.
                If numKeysWhite.Contains(Msg.Note) And KeySolo(e.KeyCode) > 0 Then
                    lblMuscKey(Msg.Note).BackColor = Color.White
                ElseIf numKeysBlack.Contains(Msg.Note) And KeySolo(e.KeyCode) > 0 Then
                    lblMuscKey(Msg.Note).BackColor = Color.Black
                End If

            Catch ex As Exception
            End Try

        ElseIf ModeKeysDown = "Chords" Then

            Dim DK As Integer
            For DK = 1 To 11
                If lblChords(DK).BackColor = Color.FromArgb(150, 150, 150) Then
                    KeyChordsName = lblChords(DK).Text
                End If
            Next

            ' This repeats KeyDown's scan, so a chord label changed while the key was held decides
            ' how the key is released.
            If KeyChordsName <> "" And KeyChordsName <> "Chors =0" Then
                VerifyChordsExist = True
                lblChordsWithKey_KeyUp(sender, e)
            ElseIf Not VerifyChordsExist Then
                OffMusicalNoteChords(KeyChords(e.KeyCode), Octave)
            Else : MsgBox("New ....Mystery")

            End If

            ListKeyPress.Remove(e.KeyCode)
            Try
                If numKeysWhite.Contains(Msg.NoteChords) And KeyChords(e.KeyCode) > 0 Then
                    lblChordscKey(Msg.NoteChords).BackColor = Color.White
                ElseIf numKeysBlack.Contains(Msg.NoteChords) And KeyChords(e.KeyCode) > 0 Then
                    lblChordscKey(Msg.NoteChords).BackColor = Color.Black
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub


    Sub ConfiguraçãoDoFormPrincipal()
        Dim AppName As String = Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        ' The title is the assembly name without its extension, then RevisionX and fixed text.
        Dim AppNameAndVersion As String = AppName & "   " & RevisionX & "  By Pedro Marques   "

        AutoScroll = True
        VerticalScroll.Enabled = True
        HorizontalScroll.Visible = False
        KeyPreview = True

        BackColor = Color.FromArgb(40, 40, 40)
        Size = New Point(840, 575)
        Text = AppNameAndVersion
        MaximizeBox = False
        FormBorderStyle = FormBorderStyle.FixedSingle
        ' Centres the window across the screen and places it 50 pixels above the vertical centre.
        ' With a 1920×1080 screen and the 840×575 size: X = 1080 / 2 = 540, and Y = CInt(252.5) −
        ' 50 = 252 − 50 = 202, because CInt rounds halves to even.
        SetBounds((Screen.PrimaryScreen.Bounds.Width - Width) / 2, CInt((Screen.PrimaryScreen.Bounds.Height - Height) / 2) - 50, Width, Height)
        VerticalScroll.Value = 0
    End Sub

    ''' <summary>
    ''' Returns the Version of the first AssemblyFileVersionAttribute declared directly on the
    ''' running assembly.
    ''' </summary>
    Public Function GetAssemblyFileVersion(ByVal MyVersion As String) As String

        Dim myass As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim myAttributes As Object() = myass.GetCustomAttributes(False)
        Dim attrib As [Attribute]
        For Each attrib In myAttributes
            If TypeOf attrib Is AssemblyFileVersionAttribute Then
                ' The value passed in is never read.
                Return TryCast(attrib, AssemblyFileVersionAttribute).Version
            End If
        Next
        ' With no such attribute, the caller gets a TargetInvocationException that wraps a
        ' KeyNotFoundException.
        Throw New System.Reflection.TargetInvocationException(New KeyNotFoundException("Cannot find custom attribute 'AssemblyFileVersionAttribute'"))
    End Function

    Sub PainelDeDeslizamentoHorizontalSuperior()
        With FlLayPanel2
            ' Its scroll bars are set by hand below, the vertical one off. With AutoScroll, Mono let the
            ' wheel scroll it down past its focused text box, then scrolled the form up at each layout.
            .AutoScroll = False
            .VerticalScroll.Visible = False
            .HorizontalScroll.Enabled = True
            .HorizontalScroll.Visible = True
            .HorizontalScroll.SmallChange = 100
            .HorizontalScroll.LargeChange = 200
            .HorizontalScroll.Maximum = 10000
            .HorizontalScroll.Minimum = 0
            .BorderStyle = BorderStyle.FixedSingle
            ' FlLayPanel2 and BonecoFlLayPanel have the same place and size and both start hidden.
            ' The "Bonecos" menu item hides the first and shows the second.
            .Location = New Point(5, Me.MainMenuStrip.Height)
            .Size = New Point(800, 200)
            .FlowDirection = FlowDirection.TopDown
            .BackColor = Color.FromArgb(10, 10, 10)
            .Visible = False
        End With
        Me.Controls.Add(FlLayPanel2)

        FlLayPanel2.Contains(PautaRichTextBox)
        With PautaRichTextBox
            .Clear()
            .BackColor = Color.Aquamarine
            ' The hidden staff text box takes the same length and height as the staff picture in
            ' FlLayPanel.
            .Height = AlturaDaPauta
            .Width = ComprimentoDaPauta
            .Location = FlLayPanel2.Location
            .ScrollBars = RichTextBoxScrollBars.None
            .BorderStyle = BorderStyle.None
            .SelectionIndent = 1
            .Visible = False
        End With
        FlLayPanel2.Controls.Add(PautaRichTextBox)

        With CodeRichTextBox
            .BackColor = Color.PaleGoldenrod
            .Clear()
            .Width = 800
            .Height = 200
            .Location = New Point(5 - Me.HorizontalScroll.Value, 25 - Me.VerticalScroll.Value)
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BorderStyle = BorderStyle.FixedSingle
            .Multiline = True
            .Copy()
            .Paste()
            .ReadOnly = False
            ' These indents apply to the current selection, so they set the margins for text typed
            ' from the start.
            .SelectionIndent = 30  'Left margin 
            .SelectionHangingIndent = 3
            .SelectionRightIndent = 15  'Right margin
            .ScrollBars = RichTextBoxScrollBars.Both
            .AllowDrop = True
            .EnableAutoDragDrop = True
            .Visible = True
            .DetectUrls = True
        End With
        FlLayPanel2.Controls.Add(CodeRichTextBox)

        With BonecoFlLayPanel
            .AutoScroll = True
            .VerticalScroll.Visible = False
            .HorizontalScroll.Enabled = True
            .HorizontalScroll.Visible = True
            .HorizontalScroll.SmallChange = 100
            .HorizontalScroll.LargeChange = 200
            .HorizontalScroll.Maximum = 10000
            .HorizontalScroll.Minimum = 0
            .BorderStyle = BorderStyle.FixedSingle
            .Location = New Point(5, Me.MainMenuStrip.Height)
            .Size = New Point(800, 200)
            .FlowDirection = FlowDirection.TopDown
            .BackColor = Color.FromArgb(10, 10, 10)
            .Visible = False
        End With
        Me.Controls.Add(BonecoFlLayPanel)

        BonecoFlLayPanel.Contains(BonecoLabel(BonecosCount))
        For i = 0 To BonecosCount - 1
            BonecoLabel(i) = New Label
            With BonecoLabel(i)
                If i >= 0 Then
                    .Location = New Point(128 * (i - 1) + 5, 230)
                Else
                    .Location = New Point(5, 230)
                End If
                .Size = BonecoSize
                ' BonecoLabel_MouseDown reads the Tag back as the index into BonecoList.
                .Tag = i
                ' Each label gets its own copy of the figure image.
                .Image = CType(BonecoList(i).Clone(), Image)
                ' The Visual Basic Collection counts from 1, so label i takes item i + 1.
                .Name = BonecoCollection.Item(i + 1).ToString
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.Fixed3D
                .AutoEllipsis = True
                .Handle.Equals(BonecoLabel(i))
            End With
            BonecoFlLayPanel.Controls.Add(BonecoLabel(i))
            ' Every figure label shares one MouseDown handler, which tells the labels apart by
            ' Tag.
            AddHandler BonecoLabel(i).MouseDown, AddressOf BonecoLabel_MouseDown
        Next
    End Sub

    ' BARRA DE PROGRESSO: uma janela à parte mostra o avanço enquanto a janela principal é construída
    Sub ContruçãoDaProgressBarEmNovoForm(ByVal sender As Object, ByVal e As EventArgs)
        ' A small tool window with no close box and no taskbar entry, centred on the screen.
        frmProgressBar = New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .ControlBox = False,
                                        .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterScreen}
        ' The Load advances the bar ten times through ProBarProgression and once directly, and
        ' shows the main window only when the bar is full.
        MyProgressBar = New ProgressBar With {.Minimum = 0, .Maximum = 11, .Step = 1}
        frmProgressBar.Controls.Add(MyProgressBar)
        ' Show does not wait, so Load goes on building while this window stays open. Showing it
        ' raises frmProgressBar_Load.
        frmProgressBar.Show()
    End Sub

    Private Sub frmProgressBar_Load(ByVal sender As Object, ByVal e As EventArgs) Handles frmProgressBar.Load
        ' A 300×30 client area with the bar inset 5 pixels on each side.
        frmProgressBar.ClientSize = New Size(300, 30)
        MyProgressBar.SetBounds(5, 5, 290, 20)
    End Sub

    Private Sub MyProgressBar_Layout(ByVal sender As Object, ByVal e As LayoutEventArgs) Handles MyProgressBar.Layout
        ' The percentage is rounded by CInt. For example, Value 4 of Maximum 11 gives 100 × 4 / 11
        ' = 36.36, shown as 36 %.
        frmProgressBar.Text = "RalviRex ... " & CInt(100 * MyProgressBar.Value / MyProgressBar.Maximum) & " %"
    End Sub

    Sub ProBarProgression(ByVal sender As Object, ByVal e As EventArgs)
        MyProgressBar.PerformStep()
        ' PerformLayout raises MyProgressBar_Layout, which refreshes the percentage in the title.
        MyProgressBar.PerformLayout()
        ' Load runs on the UI thread, so DoEvents is what lets the progress window repaint between
        ' steps.
        Application.DoEvents()
    End Sub

    ' MENU: a apresentação, o código e o painel dos bonecos
    Sub ImplementaçãoDeMenuStrip()
        MeuMenuStrip = New MenuStrip
        MeuMenuStrip.Items.Add("Apresentação", Nothing, Sub()
                                                             ApresentaçãoBoolean = True
                                                             ApresentaçõesNaRichtextBox()
                                                         End Sub)
        MeuMenuStrip.Items.Add("Código", Nothing, Sub()
                                                       ' This uses the same routine as the presentation,
                                                       ' with MostrarCódigo set instead of
                                                       ' ApresentaçãoBoolean.
                                                       MostrarCódigo = True
                                                       ApresentaçõesNaRichtextBox()
                                                   End Sub)
        MeuMenuStrip.Items.Add("Bonecos", Nothing, Sub()
                                                        FlLayPanel2.Visible = False
                                                        BonecoFlLayPanel.Visible = True
                                                    End Sub)
        Me.Controls.Add(MeuMenuStrip)
        ' Setting MainMenuStrip lets the panel builders read the menu's height.
        Me.MainMenuStrip = MeuMenuStrip
    End Sub

    ' The staff scrolls sideways in FlLayPanel; every staff writer moves its scroll by the note's X.
    Sub PainelDeDeslizamentoHorizontalInferior()
        With FlLayPanel
            .AutoScroll = True
            .BorderStyle = BorderStyle.FixedSingle
            .Location = New Point(5, 300)
            .Size = New Point(800, 250)
            .BackColor = Color.White
        End With
        Me.Controls.Add(FlLayPanel)
        ' The picture takes the full staff length, so FlLayPanel's AutoScroll gives a scroll range
        ' as wide as the staff beyond the panel's 800 pixels.
        PautaPictureBox.Size = New Size(ComprimentoDaPauta, AlturaDaPauta)
        ' With no margin, the staff starts at the panel's very edge, so scroll offsets match staff
        ' X values.
        PautaPictureBox.Margin = New Padding(0)
        ' The staff is where the palette's icons are dropped.
        PautaPictureBox.AllowDrop = True
        FlLayPanel.Controls.Add(PautaPictureBox)
    End Sub

    ' The objects that the builders below fill and place.
    Sub ConstruçãoDeVáriosObjectos()
        ' KeyDown and KeyUp need this list to exist before the first key event.
        ListKeyPress = New List(Of Integer)
        ' ReDim sets the last index, so lblOctave has six slots (0 to 5). The key handlers read
        ' lblChords at indexes 1 to 11.
        ReDim lblOctave(5)
        ReDim lblChords(ndToques)
        ReDim CharLabel(CharNumber)
        ttip = New ToolTip : ttip2 = New ToolTip : ttip3 = New ToolTip : ttip4 = New ToolTip
        ttip5 = New ToolTip : ttip6 = New ToolTip : ttip7 = New ToolTip : ttip8 = New ToolTip
        ttip9 = New ToolTip : ttip10 = New ToolTip : ttip11 = New ToolTip : ttip12 = New ToolTip
        ttip13 = New ToolTip : ttip14 = New ToolTip : ttip15 = New ToolTip : ttip16 = New ToolTip
        ttip17 = New ToolTip
        ButtonSwitch1 = New Button : ButtonSwitch2 = New Button
        SusOrBemois = New Button : BemoisOrSus = New Button
        ManualClearBtn = New Button : ManualRedrawBtn = New Button : ManualReset = New Button
        InfoNoteLaBel = New Label : LblcomboInfo = New Label : LblInstrumInfo = New Label : LabelInfo2 = New Label
        SoloComboBoxInstruments = New ComboBox : ChordsComboBoxInstruments = New ComboBox
        TextInput = New TextBox
        ' Rows are only added from code, never by the user.
        MemóriaPauta = New DataGridView With {.AllowUserToAddRows = False}
        DataShow = New DataGridView
        ' Ten staff images per staff; undo and redo keep slots 0 to 10.
        MemMáxima = 10
        ReDim BitmapMemPautaSup(MemMáxima), BitmapMemPautaInf(MemMáxima), BitmapMemPautaManual(MemMáxima)
        ' The figures of a held key, from the semibreve (1) to the quartifusa (8).
        IconsTeclasCodeNames = Array.FindAll(IconCodeNames, Function(Nome) Mid(Nome, 5, 3) = "nCS")
        IconsTeclasCollection = New Microsoft.VisualBasic.Collection
        For Each Nome In IconsTeclasCodeNames
            IconsTeclasCollection.Add(IconsCollection(Nome))
        Next
    End Sub

    ' MOTOR: o teclado de 61 teclas a partir de DO, os nomes das notas, os acordes e os valores iniciais
    Sub ConstruçãoDoMotorPrincipal()
        ' Column X of MemóriaPauta is key X of both keyboards; column 0 holds the row labels.
        ColCount = 62
        DozeNotasComSustenidos = {"DO", "#DO", "RE", "#RE", "MI", "FA", "#FA", "SOL", "#SOL", "LA", "#LA", "SI"}
        DozeNotasComBemóis = {"DO", "bRE", "RE", "bMI", "MI", "FA", "bSOL", "SOL", "bLA", "LA", "bSI", "SI"}
        Dim Brancas, Pretas As New List(Of Integer)
        ReDim OrdemDasNotasComSustenidos(ColCount - 1), OrdemDasNotasComBemóis(ColCount - 1)
        OrdemDasNotasComSustenidos(0) = "Sustenidos"
        OrdemDasNotasComBemóis(0) = "Bemóis"
        For Tecla = 1 To ColCount - 1
            ' Names such as "DOC1" or "#SOLC3": the note, "C" and its octave, counted from 1.
            Dim Oitava As String = "C" & (Tecla - 1) \ 12 + 1
            OrdemDasNotasComSustenidos(Tecla) = DozeNotasComSustenidos((Tecla - 1) Mod 12) & Oitava
            OrdemDasNotasComBemóis(Tecla) = DozeNotasComBemóis((Tecla - 1) Mod 12) & Oitava
            ' A key is black when its sharp name starts with "#". That gives five per octave: 25
            ' black and 36 white keys among the 61.
            If Mid(OrdemDasNotasComSustenidos(Tecla), 1, 1) = "#" Then Pretas.Add(Tecla) Else Brancas.Add(Tecla)
        Next
        numKeysWhite = Brancas.ToArray
        numKeysBlack = Pretas.ToArray
        ' There are 62 slots so that the labels are indexed by key number from 1 to 61.
        ReDim lblMuscKey(ColCount - 1), lblChordscKey(ColCount - 1)
        MemóriaPauta.ColumnCount = ColCount
        NamedChords = {"Chors =0", "Major", "Sus4 #5", "Major b5", "Major 6", "Dominant 7",
                       "Minor", "Minor #5", "Diminished", "Minor 6", "Minor 7", "Toques"}
        ' This is the pixel step that KeyDown adds to the staff X for each note.
        EspassamentoEntreNotas = 20
        ' Accidentals dropped left of the first note's place (20 + 2 * 20) are the key's own.
        EspaçoAcidentes = 60
        VolumeKey = 100
        Octave = 1
        ' Names start with sharps, matching OrdemDasNotasComSustenidos and the # button that
        ' starts red.
        Acidentes = "Sustenidos"
        ' The computer keyboard starts on the upper keyboard's single notes.
        ModeKeysDown = "Solo"
        ' Module Teclas reads both when it is first touched: a timer step of 128 / 64 = 2 ms.
        Andamento = 64
        Rapidez = 16
        ' The figure written by the computer keyboard until a held key names another: the semibreve.
        Indíce = 1
    End Sub

    ' The # and b buttons that choose how the black keys are named and written, and the title's figures.
    Sub VisualizaçãoDoMotorPrincipal()
        With SusOrBemois
            .Text = "#"
            ' The two buttons sit 28 pixels apart on one row, each 25 pixels wide. They exist
            ' because ConstruçãoDeVáriosObjectos ran first.
            .Location = New Point(230, 555)
            .BackColor = Color.Red
        End With
        With BemoisOrSus
            .Text = "b"
            .Location = New Point(258, 555)
            .BackColor = Color.Azure
        End With
        For Each Botão In {SusOrBemois, BemoisOrSus}
            Botão.Size = New Size(25, 20)
            Botão.Font = New Font("Arial", 8, FontStyle.Bold)
            Me.Controls.Add(Botão)
        Next
        ' Module Memória's timer shows the memory and CPU in the title from now on, after the title
        ' that it keeps has been set.
        Memória.Tim1.Start()
    End Sub

    ' A click on a figure makes it the image shown beside the pointer while a palette icon is dragged.
    Private Sub BonecoLabel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The Tag set when the labels were built is the figure's index in BonecoList.
        BonecoIndex = CInt(DirectCast(sender, Label).Tag)
        ' A new Bitmap is made, so ImgBonecoCurrente is separate from the list's image.
        ImgBonecoCurrente = New Bitmap(BonecoList(BonecoIndex))
    End Sub

    Private Sub SongWriter_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the MIDI handle opened at the end of Load.
        NativeMethodsIII.midiOutClose(hMidiOut)
    End Sub

End Class
