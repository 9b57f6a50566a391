' Builds and drives part of the main form's interface: the upper and lower staff keyboards, the
' computer-keyboard mode switch, the octave selector, the chord selector, the sharps/flats choice,
' the tooltips and the text panel. It also fills the MemóriaPauta grid with the pixel Y of every
' note column on both staves. Click handlers only change shared form fields (Octave, ModeKeysDown,
' Note, NoteChords, ChordsName, VerifyChordsExist, Acidentes) and recolour the labels, so the
' highlighted label always matches the current value. LoadTooltips reads the lblOctave and
' lblChords entries that CreateOctaveButtons and CreateChordsButtons create, so it belongs after
' them. ConstruindoMemóriaPautaComSustenidos only names MemóriaPauta's existing columns, so
' ColCount columns must already exist.
Partial Public Class Form1
    Inherits Form

    Private WithEvents FlLayPanel2 As FlowLayoutPanel
    Private WithEvents ChordsComboBoxInstruments As ComboBox
    Private WithEvents SoloComboBoxInstruments As ComboBox
    ''' <summary>
    ''' Filled by ConstruindoMemóriaPautaComSustenidos with three rows in order: column indices,
    ''' upper staff Y values and lower staff Y values, all stored as text.
    ''' </summary>
    Public WithEvents MemóriaPauta As DataGridView
    Public WithEvents DataShow As DataGridView
    Private WithEvents GoOnSup As Button
    Private WithEvents GoBackSup As Button
    Private WithEvents GoOnInf As Button
    Private WithEvents GoBackInf As Button
    Private WithEvents ManualClearBtn As Button
    Private WithEvents ManualRedrawBtn As Button
    ''' <summary>
    ''' SusOrBemois and BemoisOrSus act as a pair: clicking one turns it red, turns the other azure
    ''' and sets Acidentes.
    ''' </summary>
    Private WithEvents SusOrBemois As Button
    Private WithEvents BemoisOrSus As Button
    Private WithEvents BonecoFlLayPanel As FlowLayoutPanel

    ''' <summary>
    ''' Always switches the view to CodeRichTextBox and FlLayPanel2, hiding the other panels. It
    ''' then loads at most one resource: the presentation wins if both flags are set. Each flag is
    ''' cleared after use, so a later call loads nothing new unless a flag is set again. With
    ''' neither flag set, the panels still switch but the text is left as it was.
    ''' </summary>
    Public Sub ApresentaçõesNaRichtextBox()
        If FlLayPanel2.Visible = False Then FlLayPanel2.Visible = True
        BonecoFlLayPanel.Visible = False
        If DataShow.Visible = True Then DataShow.Visible = False
        If PautaRichTextBox.Visible = True Then PautaRichTextBox.Visible = False
        If CodeRichTextBox.Visible = False Then CodeRichTextBox.Visible = True

        If ApresentaçãoBoolean = True Then
            ' Rtf is used here because the resource holds formatted text, while the code listing
            ' below is assigned as plain Text.
            CodeRichTextBox.Rtf = My.Resources.Apresentacao
            ApresentaçãoBoolean = False
        ElseIf MostrarCódigo = True Then
            CodeRichTextBox.Text = My.Resources.SongWriterCodigoV1023
            MostrarCódigo = False
        Else
            Return
        End If
    End Sub


    ' TODOS OS TOOLTIPS DO MEU PROGRAMA
    Public Sub LoadTooltips()
        ' Any failure below, for example an lblOctave or lblChords entry not yet created, jumps to
        ' the handler and shows the message instead of throwing.
        On Error GoTo LoadTooltipError

        ' These delays, in milliseconds, apply only to ttip: the tip appears after 1 s, stays 2 s
        ' and reappears 0.5 s after moving between its controls. The other ToolTip objects keep
        ' their own settings.
        ttip.AutoPopDelay = 2000
        ttip.InitialDelay = 1000
        ttip.ReshowDelay = 500
        ' Indices 1 to 5 match the labels CreateOctaveButtons creates. Element 0 is never used.
        For i As Integer = 1 To 5
            ttip.SetToolTip(lblOctave(i), "Octavas")
        Next

        For i As Integer = 1 To 11
            ttip2.SetToolTip(lblChords(i), "Acordes ...Teclado Inferior")
        Next

        ttip3.SetToolTip(ChordsComboBoxInstruments, "Instrumentos Para ...Teclado Inferior")

        ttip5.SetToolTip(ButtonSwitch2, "Keys plays - TOP piano ")
        ttip6.SetToolTip(ButtonSwitch1, "Keys plays - Under piano ")

        ttip7.SetToolTip(SoloComboBoxInstruments, "Instrumentos  Para ...Teclado Superior")
        ttip8.SetToolTip(TextInput, "Input some correction for value of Y")
        ttip9.SetToolTip(TextInput, "Input some correction for Pianos ")

        ttip10.SetToolTip(SusOrBemois, "Choose Sustenidos for your music ")
        ttip11.SetToolTip(BemoisOrSus, "Choose Bemóis for your music ")

        ttip12.SetToolTip(GoOnSup, "Retomar Notas Apagadas - Pauta Sup")
        ttip13.SetToolTip(GoBackSup, "Apagar Notas  - Pauta Sup")
        ttip14.SetToolTip(GoOnInf, "Retomar Notas Apagadas - Pauta Inf")
        ttip15.SetToolTip(GoBackInf, "Apagar Notas  - Pauta Inf")

        ttip16.SetToolTip(ManualClearBtn, "Apagar Icons ")
        ttip17.SetToolTip(ManualRedrawBtn, "Reeditar Icons  ")
        ' Return keeps a normal run from falling into the error handler below.
        Return

LoadTooltipError:
        MsgBox("Erro detectado NameOf Sub LoadTooltips ...." & ErrorToString())

    End Sub


    ' BTN SUSTENIDOS OU BEMOIS NOS ACIDENTES DAS NOTAS
    Private Sub SusOrBemois_Click(sender As Object, e As MouseEventArgs) Handles SusOrBemois.MouseClick
        ' Acidentes holds the literal "Sustenidos" or "Bemóis", and other code can compare against
        ' those exact strings. A message box confirms the choice on every click, even when it is
        ' unchanged.
        If SusOrBemois.Visible = True Then
            ttip10.SetToolTip(SusOrBemois, "Choose Sustenidos for your music ")
            SusOrBemois.Text = "#"
            SusOrBemois.BackColor = Color.Red
            Acidentes = "Sustenidos"
            BemoisOrSus.BackColor = Color.Azure
            MsgBox("Escolheu a Modalidade de " & Acidentes)
        End If
    End Sub


    Private Sub BemoisOrSus_Click(sender As Object, e As MouseEventArgs) Handles BemoisOrSus.MouseClick
        If BemoisOrSus.Visible = True Then
            ttip11.SetToolTip(BemoisOrSus, "Choose Bemóis for your music ")
            BemoisOrSus.Text = "b"
            BemoisOrSus.BackColor = Color.Red
            Acidentes = "Bemóis"
            SusOrBemois.BackColor = Color.Azure
            MsgBox("Escolheu a Modalidade de " & Acidentes)
        End If
    End Sub

    ''' <summary>
    ''' ButtonSwitch1 and ButtonSwitch2 must already exist. Each call adds another MouseDown handler
    ''' to them and another caption label to the form. The caption sits at y 580, under the buttons
    ''' at y 560, with Solo at x 300 and Chords at x 360.
    ''' </summary>
    Public Sub CreateButtonsSwicht()
        Dim Lbl As New Label
        With Lbl
            .Text = "Computor KeyBoard Play Options"
            .Font = New Font("Arial", 8, FontStyle.Italic)
            .Location = New Point(265, 580)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BackColor = Color.FromArgb(20, 20, 20)
            .TextAlign = ContentAlignment.MiddleCenter
            .AutoSize = True
        End With

        With ButtonSwitch1
            .Text = "Chords"
            .Font = New Font("Arial", 8, FontStyle.Regular)
            .Size = New Point(50, 20)
            .Location = New Point(360, 560)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BackColor = Color.FromArgb(20, 20, 20)
            .TextAlign = ContentAlignment.MiddleCenter
            AddHandler ButtonSwitch1.MouseDown, AddressOf ButtonSwitch1_MouseDown
        End With


        With ButtonSwitch2
            .Text = "Solo"
            .Font = New Font("Arial", 8, FontStyle.Regular)
            .Size = New Point(50, 20)
            .Location = New Point(300, 560)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BackColor = Color.FromArgb(20, 20, 20)
            .TextAlign = ContentAlignment.MiddleCenter
            AddHandler ButtonSwitch2.MouseDown, AddressOf ButtonSwitch2_MouseDown

        End With

        Me.Controls.Add(ButtonSwitch1)
        Me.Controls.Add(ButtonSwitch2)
        Me.Controls.Add(Lbl)

    End Sub

    ''' <summary>
    ''' Selects chord mode and clears Note, the note state of the mode being left.
    ''' ButtonSwitch2_MouseDown mirrors this by clearing NoteChords.
    ''' </summary>
    Private Sub ButtonSwitch1_MouseDown(sender As Object, e As MouseEventArgs)
        ButtonSwitch2.BackColor = Color.FromArgb(20, 20, 20)
        ButtonSwitch1.BackColor = Color.FromArgb(255, 20, 20)
        ModeKeysDown = "Chords"
        Note = 0
    End Sub
    Private Sub ButtonSwitch2_MouseDown(sender As Object, e As MouseEventArgs)

        ButtonSwitch1.BackColor = Color.FromArgb(20, 20, 20)
        ButtonSwitch2.BackColor = Color.FromArgb(255, 20, 20)
        ModeKeysDown = "Solo"
        NoteChords = 0
    End Sub

    ''' <summary>
    ''' Labels are 20 px wide but step 19 px, so adjacent borders overlap by one pixel: x = 60, 79,
    ''' 98, 117, 136. Label 1 starts highlighted.
    ''' </summary>
    Public Sub CreateOctaveButtons()
        Dim LblPoint As New Point(60, 565)
        Dim Correção As Integer = 0
        For i = 1 To 5
            lblOctave(i) = New Label
            With lblOctave(i)
                .Text = CStr(i)
                .Font = New Font("Arial", 10, FontStyle.Bold)
                .Size = New Point(20, 20)
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(LblPoint.X + Correção, LblPoint.Y)
                .ForeColor = Color.FromArgb(120, 120, 120)
                .BackColor = Color.FromArgb(20, 20, 20)
                .TextAlign = ContentAlignment.MiddleCenter
                AddHandler lblOctave(i).MouseDown, AddressOf lblOctave_MouseDown
                AddHandler lblOctave(i).MouseEnter, AddressOf lblOctave_MouseEnter
                AddHandler lblOctave(i).MouseLeave, AddressOf lblOctave_MouseLeave
            End With
            Correção += 19
            Me.Controls.Add(lblOctave(i))
        Next
        lblOctave(1).BackColor = Color.FromArgb(150, 150, 150)
        lblOctave(1).ForeColor = Color.FromArgb(10, 10, 10)
    End Sub
    Private Sub lblOctave_MouseDown(sender As Object, e As MouseEventArgs)

        ' Array.IndexOf gives the clicked label's slot. This handler is attached only to lblOctave
        ' entries 1 to 5, so idx is 1 to 5, the same number the label shows.
        Dim idx As Integer = Array.IndexOf(lblOctave, sender)
        For i As Integer = 1 To 5
            lblOctave(i).BackColor = Color.FromArgb(20, 20, 20)
            lblOctave(i).ForeColor = Color.FromArgb(120, 120, 120)
        Next

        lblOctave(idx).BackColor = Color.FromArgb(150, 150, 150)
        lblOctave(idx).ForeColor = Color.FromArgb(10, 10, 10)
        ' Octave is set to that same number, 1 to 5.
        Octave = CByte(idx)
    End Sub

    Private Sub lblOctave_MouseEnter(sender As Object, e As EventArgs)
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub lblOctave_MouseLeave(sender As Object, e As EventArgs)
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Creates ndToques labels. Label i shows NamedChords(i - 1) because that array starts at 0 and
    ''' the label array at 1. Each label sits at x = 30 + 60 * (i - 1), so label 3 is at 150.
    ''' </summary>
    Public Sub CreateChordsButtons()
        Dim LblPoint As New Point(30, 800)
        Dim Correção As Integer = 0
        For i = 1 To ndToques
            lblChords(i) = New Label
            With lblChords(i)
                .Text = NamedChords(i - 1)
                .Font = New Font("Arial", 8, FontStyle.Bold)
                .Size = New Point(60, 30)
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(LblPoint.X + .Size.Width * (i - 1), LblPoint.Y)
                .ForeColor = Color.FromArgb(120, 120, 120)
                .BackColor = Color.FromArgb(20, 20, 20)
                .TextAlign = ContentAlignment.MiddleCenter
                AddHandler lblChords(i).MouseDown, AddressOf lblChords_MouseDown
                AddHandler lblChords(i).MouseEnter, AddressOf lblChords_MouseEnter
                AddHandler lblChords(i).MouseLeave, AddressOf lblChords_MouseLeave
            End With
            Me.Controls.Add(lblChords(i))
        Next
        ' Both the first and the last label start highlighted.
        lblChords(1).BackColor = Color.FromArgb(150, 150, 150)
        lblChords(1).ForeColor = Color.FromArgb(10, 10, 10)

        lblChords(ndToques).BackColor = Color.FromArgb(150, 150, 150)
        lblChords(ndToques).ForeColor = Color.FromArgb(10, 10, 10)
        ' The last label is widened after it is placed, so it grows to the right without moving
        ' the others.
        lblChords(ndToques).Size = New Point(100, 30)

    End Sub
    Private Sub lblChords_MouseDown(sender As Object, e As MouseEventArgs)
        ' The clicked label's index is found the same way as in lblOctave_MouseDown. The reset
        ' loop then greys labels 1 to 11 before the clicked one is highlighted.
        Dim idx As Integer = Array.IndexOf(lblChords, sender)
        For i As Integer = 1 To 11
            lblChords(i).BackColor = Color.FromArgb(20, 20, 20)
            lblChords(i).ForeColor = Color.FromArgb(120, 120, 120)
        Next
        lblChords(idx).BackColor = Color.FromArgb(150, 150, 150)
        lblChords(idx).ForeColor = Color.FromArgb(10, 10, 10)

        ChordsName = lblChords(idx).Text
        ' VerifyChordsExist becomes False for an empty label or one reading exactly "Chors =0",
        ' and True for any other text.
        If ChordsName <> "" And ChordsName <> "Chors =0" Then VerifyChordsExist = True Else VerifyChordsExist = False
    End Sub

    Private Sub lblChords_MouseEnter(sender As Object, e As EventArgs)
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub lblChords_MouseLeave(sender As Object, e As EventArgs)
        Me.Cursor = Cursors.Default
    End Sub

    'constrói
    Public Sub ConstruindoMemóriaPautaComSustenidos()

        ' If a step fails partway, the message is shown and whatever was already written stays in
        ' the grid, for example column names with no rows.
        On Error GoTo EndProgrammingError

        Dim Oitava As Integer
        Dim Nota As Short
        Dim Oitava2 As Integer
        Dim Nota2 As Short

        'preencher o cabeçalho da memória de pauta
        For i = 0 To ColCount - 1
            ' Column 0 is named too. Each column's position X later serves as its note index.
            MemóriaPauta.Columns(i).Name = OrdemDasNotasComSustenidos(i)
        Next
        Dim Piano As String() = New String(ColCount - 1) {}
        Dim PianoInf As String() = New String(ColCount - 1) {}
        ' CInt rounds half to even, so a height of 315 gives EspaçoEntreLinhas 10, not 11.
        Dim EspaçoEntreLinhas As Integer = CInt(AlturaDaPauta / 30.0)
        Dim TopoDaPautaInferior As Integer = CInt(AlturaDaPauta / 3.0)
        ' With AlturaDaPauta 300: EspaçoEntreLinhas 10, TopoDaPautaInferior 100, and this base is
        ' 200 - 20 = 180.
        Dim AlturaPautaMenosUmaOitava = CInt(2 * AlturaDaPauta / 3 - 2 * EspaçoEntreLinhas)
        ' \ is applied after *, so this is AlturaDaPauta + EspaçoEntreLinhas \ 2; 300 gives 305.
        Dim AlturaPautaInferior As Integer = AlturaDaPauta + 1 * EspaçoEntreLinhas \ 2

        Dim PosiçãoDaNotaNaPauta() As Short = New Short(ColCount - 1) {}


        For X = 1 To ColCount - 1
            Dim Correction As Short = CShort((EspaçoEntreLinhas / 2) * (Nota - 1))

            ' The octave digit is read from a fixed character position in the column name: the 4th
            ' character by default, the 5th when the name starts with "#" or "SOL", and the 6th
            ' when it starts with "#SOL".
            Dim DígitoDaOitava = Mid(OrdemDasNotasComSustenidos(X), 4, 1)
            If Mid(OrdemDasNotasComSustenidos(X), 1, 1) = "#" Then DígitoDaOitava = Mid(OrdemDasNotasComSustenidos(X), 5, 1)
            If Mid(OrdemDasNotasComSustenidos(X), 1, 3) = "SOL" Then DígitoDaOitava = Mid(OrdemDasNotasComSustenidos(X), 5, 1)
            If Mid(OrdemDasNotasComSustenidos(X), 1, 4) = "#SOL" Then DígitoDaOitava = Mid(OrdemDasNotasComSustenidos(X), 6, 1)
            If IsNumeric(CInt(Val(DígitoDaOitava))) Then

                ' Digit 1 gives Oitava 0, which covers columns 1 to 12. A non-numeric character
                ' gives Val 0 and Oitava -1. That matches no branch below, so the entry keeps its
                ' default of 0.
                Oitava = CInt(Val(DígitoDaOitava)) - 1
            End If

            ' Twelve columns per octave fold onto seven staff steps. Columns 1-2, 3-4, 6-7, 8-9 and
            ' 10-11 each share a step, and 5 and 12 stand alone. Each step lifts the note by
            ' EspaçoEntreLinhas/2 pixels. With AlturaDaPauta 300 (EspaçoEntreLinhas 10, base 180),
            ' column 5 of the first octave gets Nota 3 and Y = 180 - 10 - CorrecçãoYPautaS. Column
            ' 13 (Oitava 1) gets Nota 8 and Y = 180 - 35 - CorrecçãoYPautaS.
            If X = 1 + 12 * Oitava Or X = 2 + 12 * Oitava Then
                Nota = CShort(1 + 7 * Oitava)
                Correction = CShort((EspaçoEntreLinhas / 2) * (Nota - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaMenosUmaOitava - Correction - CorrecçãoYPautaS)
            End If

            If X = 3 + 12 * Oitava Or X = 4 + 12 * Oitava Then
                Nota = CShort(2 + 7 * Oitava)
                Correction = CShort((EspaçoEntreLinhas / 2) * (Nota - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaMenosUmaOitava - Correction - CorrecçãoYPautaS)
            End If

            If X = 5 + 12 * Oitava Then
                Nota = CShort(3 + 7 * Oitava)
                Correction = CShort((EspaçoEntreLinhas / 2) * (Nota - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaMenosUmaOitava - Correction - CorrecçãoYPautaS)
            End If
            If X = 6 + 12 * Oitava Or X = 7 + 12 * Oitava Then
                Nota = CShort(4 + 7 * Oitava)
                Correction = CShort((EspaçoEntreLinhas / 2) * (Nota - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaMenosUmaOitava - Correction - CorrecçãoYPautaS)
            End If

            If X = 8 + 12 * Oitava Or X = 9 + 12 * Oitava Then
                Nota = CShort(5 + 7 * Oitava)
                Correction = CShort((EspaçoEntreLinhas / 2) * (Nota - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaMenosUmaOitava - Correction - CorrecçãoYPautaS)
            End If

            If X = 10 + 12 * Oitava Or X = 11 + 12 * Oitava Then
                Nota = CShort(6 + 7 * Oitava)
                Correction = CShort((EspaçoEntreLinhas / 2) * (Nota - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaMenosUmaOitava - Correction - CorrecçãoYPautaS)
            End If
            If X = 12 + 12 * Oitava Then
                Nota = CShort(7 + 7 * Oitava)
                Correction = CShort((EspaçoEntreLinhas / 2) * (Nota - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaMenosUmaOitava - Correction - CorrecçãoYPautaS)
            End If

            ' Values outside 0 to AlturaPautaMenosUmaOitava become -5. With base 180,
            ' CorrecçãoYPautaS 0 and Nota 40, Correction is 195 and Y is -15, which is replaced by
            ' -5.
            If PosiçãoDaNotaNaPauta(X) < 0 Or PosiçãoDaNotaNaPauta(X) > AlturaPautaMenosUmaOitava Then PosiçãoDaNotaNaPauta(X) = -5

            ' Positions are stored as text because the grid rows receive string arrays. Cell 0
            ' holds the row caption.
            Piano(X) = CStr(PosiçãoDaNotaNaPauta(X))
            Piano(0) = "Piano Superior-#Y"
        Next

        ' PosiçãoDaNotaNaPauta is shared with the upper loop. A column that matches no branch here
        ' keeps the upper staff's value, which is then only tested against the range check below.
        For X = 1 To ColCount - 1
            ' Oitava2 and Nota2 are computed exactly as Oitava and Nota above. Only the base
            ' AlturaPautaInferior and the correction CorrecçãoYPautaI differ.
            Dim Correction2 As Short = CShort((EspaçoEntreLinhas / 2) * (Nota2 - 1))

            Dim DígitoDaOitava2 = Mid(OrdemDasNotasComSustenidos(X), 4, 1)
            If Mid(OrdemDasNotasComSustenidos(X), 1, 1) = "#" Then DígitoDaOitava2 = Mid(OrdemDasNotasComSustenidos(X), 5, 1)
            If Mid(OrdemDasNotasComSustenidos(X), 1, 3) = "SOL" Then DígitoDaOitava2 = Mid(OrdemDasNotasComSustenidos(X), 5, 1)
            If Mid(OrdemDasNotasComSustenidos(X), 1, 4) = "#SOL" Then DígitoDaOitava2 = Mid(OrdemDasNotasComSustenidos(X), 6, 1)
            If IsNumeric(CInt(Val(DígitoDaOitava2))) Then

                Oitava2 = CInt(Val(DígitoDaOitava2)) - 1
            End If

            If X = 1 + 12 * Oitava2 Or X = 2 + 12 * Oitava2 Then
                Nota2 = CShort(1 + 7 * Oitava2)
                Correction2 = CShort((EspaçoEntreLinhas / 2) * (Nota2 - 1))
                ' With AlturaDaPauta 300 and CorrecçãoYPautaI 0, the first column gives 305 - 0 =
                ' 305. That is above 300, so the range check below turns it into 310.
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaInferior - Correction2 - CorrecçãoYPautaI)
            End If

            If X = 3 + 12 * Oitava2 Or X = 4 + 12 * Oitava2 Then
                Nota2 = CShort(2 + 7 * Oitava2)
                Correction2 = CShort((EspaçoEntreLinhas / 2) * (Nota2 - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaInferior - Correction2 - CorrecçãoYPautaI)
            End If

            If X = 5 + 12 * Oitava2 Then
                Nota2 = CShort(3 + 7 * Oitava2)
                Correction2 = CShort((EspaçoEntreLinhas / 2) * (Nota2 - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaInferior - Correction2 - CorrecçãoYPautaI)
            End If
            If X = 6 + 12 * Oitava2 Or X = 7 + 12 * Oitava2 Then
                Nota2 = CShort(4 + 7 * Oitava2)
                Correction2 = CShort((EspaçoEntreLinhas / 2) * (Nota2 - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaInferior - Correction2 - CorrecçãoYPautaI)
            End If
            If X = 8 + 12 * Oitava2 Or X = 9 + 12 * Oitava2 Then
                Nota2 = CShort(5 + 7 * Oitava2)
                Correction2 = CShort((EspaçoEntreLinhas / 2) * (Nota2 - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaInferior - Correction2 - CorrecçãoYPautaI)
            End If
            If X = 10 + 12 * Oitava2 Or X = 11 + 12 * Oitava2 Then
                Nota2 = CShort(6 + 7 * Oitava2)
                Correction2 = CShort((EspaçoEntreLinhas / 2) * (Nota2 - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaInferior - Correction2 - CorrecçãoYPautaI)
            End If
            If X = 12 + 12 * Oitava2 Then
                Nota2 = CShort(7 + 7 * Oitava2)
                Correction2 = CShort((EspaçoEntreLinhas / 2) * (Nota2 - 1))
                PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaInferior - Correction2 - CorrecçãoYPautaI)
            End If

            ' The lower staff accepts Y only between TopoDaPautaInferior and AlturaDaPauta. Anything else
            ' becomes AlturaPautaInferior + 5, for example 310 for a 300 pixel staff.
            If PosiçãoDaNotaNaPauta(X) < TopoDaPautaInferior Or PosiçãoDaNotaNaPauta(X) > AlturaDaPauta Then PosiçãoDaNotaNaPauta(X) = CShort(AlturaPautaInferior + 5)

            ' PianoInf ends up in the third grid row.
            PianoInf(X) = CStr(PosiçãoDaNotaNaPauta(X))
            PianoInf(0) = "Piano Inferior-#Y"
        Next

        With MemóriaPauta

            ' The enumeration is written into Rows(0), so it lands in the newly added row only
            ' when the grid starts with no rows.
            .Rows.Add()
            For i = 0 To ColCount - 1
                ' Every cell first gets its own column index. Cell 0 is then overwritten with the
                ' caption.
                .Rows(0).Cells(i).Value = i  ' preenchendo linha um com Enumeração 
            Next
            .Rows(0).Cells(0).Value = "Enumeração"  ' To Write  just the first Cell 
            ' Opções para configurar a Grelha 
            .AutoSize = True

            Dim EnumRowsStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
            EnumRowsStyle.BackColor = Color.Beige
            EnumRowsStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
            .RowHeadersDefaultCellStyle = EnumRowsStyle

            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken

            ' Added after the enumeration row, so the upper staff is row 1 and the lower staff is
            ' row 2.
            .Rows.Add(Piano)
            .Rows.Add(PianoInf)

        End With

        ' Exit Sub keeps a successful run out of the error handler.
        Exit Sub

EndProgrammingError:
        MsgBox("Detectado Erro na Sub  ConstruindoMemóriaPautaComSustenidos:  " & ErrorToString())

    End Sub


End Class
