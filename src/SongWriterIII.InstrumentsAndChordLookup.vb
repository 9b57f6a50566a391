' Builds the form's instrument pickers and places three-note chords on the staff. A scrolling
' panel of 128 labels and two combo boxes, one for solo and one for chords, all list the same
' numbered instrument names. A click or an exact combo-box match takes the instrument number from
' the name and passes it to ChangeInstrument or ChangeInstrumentChords, storing it in
' Instrument1InMemory or Instrument2InMemory. The panel and the solo box share
' Instrument1InMemory, and both combo boxes write to the same two info labels. The chord helper
' reads three columns of MemóriaPauta and the Acidentes mode, then calls
' ColocaçãoEmBlocoDosAcordesTernários.
Partial Class SongWriterIII
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created and filled by CreatePanelInstruments. It is the parent of every label in
    ''' lblInstruments, so the labels scroll inside it rather than on the form.
    ''' </summary>
    Private WithEvents FlLayPanel As System.Windows.Forms.FlowLayoutPanel
    ''' <summary>
    ''' The combo boxes get their event handlers through AddHandler in their Create methods, not
    ''' through Handles clauses. No event reaches the handlers below until that method has run.
    ''' </summary>
    Private WithEvents ChordsComboBoxInstruments As ComboBox
    Private WithEvents SoloComboBoxInstruments As ComboBox


    Public Sub CreatePanelInstruments()

        Me.FlLayPanel = New FlowLayoutPanel()

        With Me.FlLayPanel
            .AutoScroll = True
            .VerticalScroll.Visible = False
            .BorderStyle = BorderStyle.FixedSingle
            .Size = New Point(808, 205)
            .Location = New Point(5, 50)
            ' With TopDown flow, the labels fill one column to the panel's height before starting
            ' the next. The 128 labels therefore form side-by-side columns that scroll sideways.
            .FlowDirection = FlowDirection.TopDown
            .BackColor = Color.FromArgb(10, 10, 10)
        End With

        Me.Controls.Add(Me.FlLayPanel)

        ' Puts a new Label in each slot of lblInstruments, which is allocated elsewhere. The
        ' array's length sets how many labels appear in the panel.
        For o As Integer = 0 To lblInstruments.Count - 1
            lblInstruments(o) = New Label
            With lblInstruments(o)
                .Width = 155
                .Font = New Font("Arial", 8, FontStyle.Bold)
                .ForeColor = Color.FromArgb(120, 120, 120)
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            Me.FlLayPanel.Controls.Add(lblInstruments(o))

        Next
        '_____Para transmitir os Nomes dos Instrumentos do vetor para o vetor dos labels______________________________________________________________________________________________________________________________________

        Dim InstrumentsList() As String = New String() {"000 Acoustic grand piano", "001 Bright acoustic piano", "002 Electric grand piano", "003 Honky-tonk piano", "004 Rhodes(piano)",
"005 Chorused(piano)", "006 Harpsichord",
"007 Clavinet", "008 Celesta", "009 Glockenspiel", "010 Music(box)", "011 Vibraphone", "012 Marimba",
"013 Xylophone", "014 Tubular(bells)", "015 Dulcimer", "016 Hammond(organ)", "017 Percussive(organ)", "018 Rock(organ)",
"019 Church(organ)", "020 Reed(organ)", "021 Accordion", "022 Harmonica", "023 Tango(accordion)", "024 Acoustic guitar (nylon)",
"025 Acoustic(guitar(steel))", "026 Electric(guitar(jazz))", "027 Electric(guitar(clean))", "028 Electric(guitar(muted))",
"029 Overdriven(guitar)", "030 Distortion(guitar)", "031 Guitar(harmonics)", "032 Acoustic bass", "033 Electric bass (finger)",
"034 Electric bass (pick)", "035 Fretless bass", "036 Slap bass 1", "037 Slap bass 2", "038 Synth bass 1", "039 Synth bass 2",
"040 Violin", "041 Viola", "042 Cello", "043 Contrabass", "044 Tremolo strings", "045 Pizzicato strings",
"046 Orchestral harp", "047 Timpani", "048 String ensemble 1", "049 String ensemble 2", "050 Synth.strings(1)",
"051 Synth.strings(2)", "052 Choir(Aahs)", "053 Voice(Oohs)", "054 Synth(voice)", "055 Orchestra(hit)", "056 Trumpet", "057 Trombone",
"058 Tuba", "059 Muted(trumpet)", "060 French(horn)", "061 Brass(section)", "062 Synth.brass(1)", "063 Synth.brass(2)", "064 Soprano sax",
"065 Alto sax", "066 Tenor sax", "067 Baritone sax", "068 Oboe", "069 English horn", "070 Bassoon", "071 Clarinet", "072 Piccolo",
"073 Flute", "074 Recorder", "075 Pan flute", "076 Bottle blow", "077 Shakuhachi", "078 Whistle", "079 Ocarina", "080 Lead 1 (square)",
"081 Lead 2 (sawtooth)", "082 Lead 3 (calliope lead)", "083 Lead 4 (chiff lead)", "084 Lead 5 (charang)", "085 Lead 6 (voice)",
"086 Lead 7 (fifths)", "087 Lead 8 (brass + lead)", "088 Pad 1 (new age)", "089 Pad 2 (warm)", "090 Pad 3 (polysynth)",
"091 Pad 4 (choir)", "092 Pad 5 (bowed)", "093 Pad 6 (metallic)", "094 Pad 7 (halo)", "095 Pad 8 (sweep)", "096 FX 1 (rain)",
"097 FX 2 (soundtrack)", "098 FX 3 (crystal)", "099 FX 4 (atmosphere)", "100 FX 5 (brightness)", "101 FX 6 (goblins)",
"102 FX 7 (echoes)", "103 FX 8 (sci-fi)", "104 Sitar", "105 Banjo", "106 Shamisen", "107 Koto", "108 Kalimba", "109 Bagpipe",
"110 Fiddle", "111 Shanai2", "112 Tinkle Bell", "113 Agogo", "114 Steel Drums", "115 Woodblock", "116 Taiko Drum", "117 Melodic Tom",
"118 Synth Drum2", "119 Reverse Cymbal", "120 Guitar fret noise", "121 Breath noise", "122 Seashore", "123 Bird tweet", "124 Telephone ring",
"125 Helicopter", "126 Applause", "127 Gunshot"}


        ' Label i gets entry i, so a label's array index equals the three-digit number at the
        ' start of its text. For example, lblInstruments(24) shows "024 Acoustic guitar (nylon)",
        ' and the MouseDown handler relies on this. The bound is fixed at 127, so lblInstruments
        ' must have at least 128 slots.
        For i = 0 To 127
            lblInstruments(i).Text = InstrumentsList(i)
        Next
        'Add the handler
        For h As Integer = 0 To lblInstruments.Count - 1
            ' One shared handler serves every label. It identifies the clicked label by its
            ' position in the array, not by its text.
            AddHandler lblInstruments(h).MouseDown, AddressOf lblInstruments_MouseDown
        Next

    End Sub

    Private Sub lblInstruments_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        ' The sender is one of these labels, so IndexOf returns its slot, which by the fill order
        ' above is also its instrument number.
        Dim index As Integer = System.Array.IndexOf(lblInstruments, sender)
        ' Resetting every label before highlighting the clicked one keeps only one label
        ' highlighted at a time.
        For i = 0 To lblInstruments.Count - 1
            lblInstruments(i).BackColor = Color.Transparent
            lblInstruments(i).ForeColor = Color.FromArgb(120, 120, 120)
        Next
        lblInstruments(index).BackColor = Color.FromArgb(150, 150, 150)
        lblInstruments(index).ForeColor = Color.FromArgb(0, 0, 0)
        ' Writes the same Instrument1InMemory the solo combo box uses. It does not touch
        ' StrSoloInstrument or the combo box text, so the combo box keeps showing its last choice.
        Instrument1InMemory = index
        Call ChangeInstrument(Instrument1InMemory)

    End Sub

    Public Sub CreateComboBoxSoloInstruments()

        ' Both info labels start hidden. Only the two TextChanged handlers write their text.
        With Me.LblcomboInfo
            .AutoSize = True
            .Location = New Point(255, 565)
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BorderStyle = BorderStyle.FixedSingle
            .TextAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.FromArgb(10, 10, 10)
            .Visible = False
        End With

        With Me.LblInstrumInfo
            .AutoSize = True
            .Location = New Point(250, 566)
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BorderStyle = BorderStyle.FixedSingle
            .TextAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.FromArgb(10, 10, 10)
            .Visible = False
        End With

        Dim InstrumentsList() As String = New String() {"000 Acoustic grand piano", "001 Bright acoustic piano", "002 Electric grand piano", "003 Honky-tonk piano", "004 Rhodes(piano)",
"005 Chorused(piano)", "006 Harpsichord",
"007 Clavinet", "008 Celesta", "009 Glockenspiel", "010 Music(box)", "011 Vibraphone", "012 Marimba",
"013 Xylophone", "014 Tubular(bells)", "015 Dulcimer", "016 Hammond(organ)", "017 Percussive(organ)", "018 Rock(organ)",
"019 Church(organ)", "020 Reed(organ)", "021 Accordion", "022 Harmonica", "023 Tango(accordion)", "024 Acoustic guitar (nylon)",
"025 Acoustic(guitar(steel))", "026 Electric(guitar(jazz))", "027 Electric(guitar(clean))", "028 Electric(guitar(muted))",
"029 Overdriven(guitar)", "030 Distortion(guitar)", "031 Guitar(harmonics)", "032 Acoustic bass", "033 Electric bass (finger)",
"034 Electric bass (pick)", "035 Fretless bass", "036 Slap bass 1", "037 Slap bass 2", "038 Synth bass 1", "039 Synth bass 2",
"040 Violin", "041 Viola", "042 Cello", "043 Contrabass", "044 Tremolo strings", "045 Pizzicato strings",
"046 Orchestral harp", "047 Timpani", "048 String ensemble 1", "049 String ensemble 2", "050 Synth.strings(1)",
"051 Synth.strings(2)", "052 Choir(Aahs)", "053 Voice(Oohs)", "054 Synth(voice)", "055 Orchestra(hit)", "056 Trumpet", "057 Trombone",
"058 Tuba", "059 Muted(trumpet)", "060 French(horn)", "061 Brass(section)", "062 Synth.brass(1)", "063 Synth.brass(2)", "064 Soprano sax",
"065 Alto sax", "066 Tenor sax", "067 Baritone sax", "068 Oboe", "069 English horn", "070 Bassoon", "071 Clarinet", "072 Piccolo",
"073 Flute", "074 Recorder", "075 Pan flute", "076 Bottle blow", "077 Shakuhachi", "078 Whistle", "079 Ocarina", "080 Lead 1 (square)",
"081 Lead 2 (sawtooth)", "082 Lead 3 (calliope lead)", "083 Lead 4 (chiff lead)", "084 Lead 5 (charang)", "085 Lead 6 (voice)",
"086 Lead 7 (fifths)", "087 Lead 8 (brass + lead)", "088 Pad 1 (new age)", "089 Pad 2 (warm)", "090 Pad 3 (polysynth)",
"091 Pad 4 (choir)", "092 Pad 5 (bowed)", "093 Pad 6 (metallic)", "094 Pad 7 (halo)", "095 Pad 8 (sweep)", "096 FX 1 (rain)",
"097 FX 2 (soundtrack)", "098 FX 3 (crystal)", "099 FX 4 (atmosphere)", "100 FX 5 (brightness)", "101 FX 6 (goblins)",
"102 FX 7 (echoes)", "103 FX 8 (sci-fi)", "104 Sitar", "105 Banjo", "106 Shamisen", "107 Koto", "108 Kalimba", "109 Bagpipe",
"110 Fiddle", "111 Shanai2", "112 Tinkle Bell", "113 Agogo", "114 Steel Drums", "115 Woodblock", "116 Taiko Drum", "117 Melodic Tom",
"118 Synth Drum2", "119 Reverse Cymbal", "120 Guitar fret noise", "121 Breath noise", "122 Seashore", "123 Bird tweet", "124 Telephone ring",
"125 Helicopter", "126 Applause", "127 Gunshot"}

        With Me.SoloComboBoxInstruments
            ' BeginUpdate and EndUpdate bracket the settings so the list is not redrawn after each
            ' one.
            .BeginUpdate()
            .AutoCompleteMode = AutoCompleteMode.None
            .MaxLength = 0
            .MaxDropDownItems = 30
            .CausesValidation = True
            .SelectedIndex = -1
            ' Binding the array makes each item one of the 128 strings. Items(i).ToString is then
            ' the full "NNN name" text that TextChanged compares against.
            .DataSource = InstrumentsList
            .Size = New Point(150, 50)
            .Location = New Point(450, 565)
            ' This prompt must equal the StrCheck literal in the three solo handlers. If it
            ' changes here, it must change there as well.
            .Text = "Solo Instrument List"
            .BackColor = Color.FromArgb(10, 10, 10)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .ItemHeight = 50
            .EndUpdate()
        End With

        ' The two info labels are added here and again in CreateComboBoxChordsInstruments. Both
        ' combo boxes write into them, so they show whichever box matched last.
        Me.Controls.Add(Me.LblcomboInfo)
        Me.Controls.Add(Me.LblInstrumInfo)
        Me.Controls.Add(Me.SoloComboBoxInstruments)

        ' The handlers are attached only after DataSource and Text are set. This keeps those setup
        ' assignments from running the TextChanged logic and calling ChangeInstrument.
        AddHandler SoloComboBoxInstruments.TextChanged, AddressOf SoloComboBoxInstruments_TextChanged
        AddHandler SoloComboBoxInstruments.KeyPress, AddressOf SoloComboBoxInstruments_KeyPress
        AddHandler SoloComboBoxInstruments.KeyUp, AddressOf SoloComboBoxInstruments_KeyUp

    End Sub

    ''' <summary>
    ''' After each key, the text is replaced with StrSoloInstrument if an instrument has been
    ''' chosen, or with the prompt if not. The test is false only when the text, the prompt and
    ''' StrSoloInstrument are all equal, so the rewrite happens after nearly every key and typed
    ''' text does not stay.
    ''' </summary>
    Private Sub SoloComboBoxInstruments_KeyUp(sender As Object, e As System.EventArgs)

        Dim StrCheck As String = "Solo Instrument List"
        If SoloComboBoxInstruments.Text <> StrCheck Or SoloComboBoxInstruments.Text <> StrSoloInstrument Then

            If StrSoloInstrument <> "" Then
                ' Emptying Text and then setting SelectedText inserts the stored name into the
                ' empty box. Each step raises TextChanged: first with "", which matches no item,
                ' then with the restored name, which matches and calls ChangeInstrument again with
                ' the same number.
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = StrSoloInstrument
            Else
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = StrCheck
            End If
        End If
    End Sub
    ''' <summary>
    ''' Repeats the KeyUp logic, so one keystroke restores the text in both events.
    ''' </summary>
    Private Sub SoloComboBoxInstruments_KeyPress(sender As Object, e As System.EventArgs)

        Dim StrCheck As String = "Solo Instrument List"
        If SoloComboBoxInstruments.Text <> StrCheck Or SoloComboBoxInstruments.Text <> StrSoloInstrument Then

            If StrSoloInstrument <> "" Then
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = StrSoloInstrument
            Else
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = StrCheck
            End If
        End If

    End Sub

    ''' <summary>
    ''' Within this box, this is the only handler that changes the solo instrument. The key handlers
    ''' only restore the text, and that restoration passes back through here.
    ''' </summary>
    Private Sub SoloComboBoxInstruments_TextChanged(sender As Object, e As System.EventArgs)

        Dim StrCheck As String = "Solo Instrument List"
        Dim FlagChecking As Boolean = False

        If SoloComboBoxInstruments.Text <> StrCheck Then

            ' Compares the text with every item. The 128 names are distinct, so at most one
            ' matches and ChangeInstrument runs at most once per change. Partial text such as "05"
            ' matches nothing and leaves StrSoloInstrument and the instrument unchanged.
            For i = 0 To SoloComboBoxInstruments.Items.Count - 1

                If SoloComboBoxInstruments.Text = SoloComboBoxInstruments.Items.Item(i).ToString Then

                    StrSoloInstrument = SoloComboBoxInstruments.Text
                    ' Mid takes the first three characters and Val reads them as a number: "056
                    ' Trumpet" gives "056", which gives 56. This works because every item starts
                    ' with a zero-padded three-digit number.
                    Instrument1InMemory = CInt(Val(Mid(StrSoloInstrument, 1, 3)))
                    Call ChangeInstrument(Instrument1InMemory)
                    LblInstrumInfo.Text = StrSoloInstrument
                    LblcomboInfo.Text = Instrument1InMemory.ToString
                    FlagChecking = True
                End If
            Next

        Else
            ' FlagChecking is set only in the other branch, so here it is still False and the
            ' prompt is written back.
            If FlagChecking = False Then
                SoloComboBoxInstruments.Text = StrCheck
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors CreateComboBoxSoloInstruments for the chord instrument. It places its box at x=600,
    ''' beside the solo box at x=450, and its handlers use StrInstrument, Instrument2InMemory and
    ''' ChangeInstrumentChords.
    ''' </summary>
    Public Sub CreateComboBoxChordsInstruments()

        Dim InstrumentsList() As String = New String() {"000 Acoustic grand piano", "001 Bright acoustic piano", "002 Electric grand piano", "003 Honky-tonk piano", "004 Rhodes(piano)",
"005 Chorused(piano)", "006 Harpsichord",
"007 Clavinet", "008 Celesta", "009 Glockenspiel", "010 Music(box)", "011 Vibraphone", "012 Marimba",
"013 Xylophone", "014 Tubular(bells)", "015 Dulcimer", "016 Hammond(organ)", "017 Percussive(organ)", "018 Rock(organ)",
"019 Church(organ)", "020 Reed(organ)", "021 Accordion", "022 Harmonica", "023 Tango(accordion)", "024 Acoustic guitar (nylon)",
"025 Acoustic(guitar(steel))", "026 Electric(guitar(jazz))", "027 Electric(guitar(clean))", "028 Electric(guitar(muted))",
"029 Overdriven(guitar)", "030 Distortion(guitar)", "031 Guitar(harmonics)", "032 Acoustic bass", "033 Electric bass (finger)",
"034 Electric bass (pick)", "035 Fretless bass", "036 Slap bass 1", "037 Slap bass 2", "038 Synth bass 1", "039 Synth bass 2",
"040 Violin", "041 Viola", "042 Cello", "043 Contrabass", "044 Tremolo strings", "045 Pizzicato strings",
"046 Orchestral harp", "047 Timpani", "048 String ensemble 1", "049 String ensemble 2", "050 Synth.strings(1)",
"051 Synth.strings(2)", "052 Choir(Aahs)", "053 Voice(Oohs)", "054 Synth(voice)", "055 Orchestra(hit)", "056 Trumpet", "057 Trombone",
"058 Tuba", "059 Muted(trumpet)", "060 French(horn)", "061 Brass(section)", "062 Synth.brass(1)", "063 Synth.brass(2)", "064 Soprano sax",
"065 Alto sax", "066 Tenor sax", "067 Baritone sax", "068 Oboe", "069 English horn", "070 Bassoon", "071 Clarinet", "072 Piccolo",
"073 Flute", "074 Recorder", "075 Pan flute", "076 Bottle blow", "077 Shakuhachi", "078 Whistle", "079 Ocarina", "080 Lead 1 (square)",
"081 Lead 2 (sawtooth)", "082 Lead 3 (calliope lead)", "083 Lead 4 (chiff lead)", "084 Lead 5 (charang)", "085 Lead 6 (voice)",
"086 Lead 7 (fifths)", "087 Lead 8 (brass + lead)", "088 Pad 1 (new age)", "089 Pad 2 (warm)", "090 Pad 3 (polysynth)",
"091 Pad 4 (choir)", "092 Pad 5 (bowed)", "093 Pad 6 (metallic)", "094 Pad 7 (halo)", "095 Pad 8 (sweep)", "096 FX 1 (rain)",
"097 FX 2 (soundtrack)", "098 FX 3 (crystal)", "099 FX 4 (atmosphere)", "100 FX 5 (brightness)", "101 FX 6 (goblins)",
"102 FX 7 (echoes)", "103 FX 8 (sci-fi)", "104 Sitar", "105 Banjo", "106 Shamisen", "107 Koto", "108 Kalimba", "109 Bagpipe",
"110 Fiddle", "111 Shanai2", "112 Tinkle Bell", "113 Agogo", "114 Steel Drums", "115 Woodblock", "116 Taiko Drum", "117 Melodic Tom",
"118 Synth Drum2", "119 Reverse Cymbal", "120 Guitar fret noise", "121 Breath noise", "122 Seashore", "123 Bird tweet", "124 Telephone ring",
"125 Helicopter", "126 Applause", "127 Gunshot"}

        With Me.ChordsComboBoxInstruments

            .BeginUpdate()
            .AutoCompleteMode = AutoCompleteMode.None
            .MaxLength = 0
            .MaxDropDownItems = 30
            .CausesValidation = True
            .SelectedIndex = -1
            .DataSource = InstrumentsList
            .Size = New Point(150, 50)
            .Location = New Point(600, 565)
            ' This prompt must equal the StrCheck literal in the three chords handlers below.
            .Text = "Chords Instrument List"
            .BackColor = Color.FromArgb(10, 10, 10)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .ItemHeight = 50
            .EndUpdate()
        End With

        Me.Controls.Add(Me.LblcomboInfo)
        Me.Controls.Add(Me.LblInstrumInfo)
        Me.Controls.Add(Me.ChordsComboBoxInstruments)

        ' As with the solo box, the handlers are attached after setup, so binding the data and
        ' setting the prompt do not call ChangeInstrumentChords.
        AddHandler ChordsComboBoxInstruments.TextChanged, AddressOf ChordsComboBoxInstruments_TextChanged
        AddHandler ChordsComboBoxInstruments.KeyPress, AddressOf ChordsComboBoxInstruments_KeyPress
        AddHandler ChordsComboBoxInstruments.KeyUp, AddressOf ChordsComboBoxInstruments_KeyUp

    End Sub
    ''' <summary>
    ''' Same rewrite rule as the solo KeyUp, but it restores StrInstrument, or the chords prompt
    ''' when no chord instrument has been chosen.
    ''' </summary>
    Private Sub ChordsComboBoxInstruments_KeyUp(sender As Object, e As System.EventArgs)

        Dim StrCheck As String = "Chords Instrument List"
        If ChordsComboBoxInstruments.Text <> StrCheck Or ChordsComboBoxInstruments.Text <> StrInstrument Then

            If StrInstrument <> "" Then
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrInstrument
            Else
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrCheck
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same logic as KeyUp above. The text is restored in both events of a single keystroke.
    ''' </summary>
    Private Sub ChordsComboBoxInstruments_KeyPress(sender As Object, e As System.EventArgs)

        Dim StrCheck As String = "Chords Instrument List"
        If ChordsComboBoxInstruments.Text <> StrCheck Or ChordsComboBoxInstruments.Text <> StrInstrument Then

            If StrInstrument <> "" Then
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrInstrument
            Else
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrCheck
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the chord instrument only when the text exactly equals one list item, so free or
    ''' partial text leaves Instrument2InMemory unchanged.
    ''' </summary>
    Private Sub ChordsComboBoxInstruments_TextChanged(sender As Object, e As System.EventArgs)

        Dim StrCheck As String = "Chords Instrument List"
        Dim FlagChecking As Boolean = False

        If ChordsComboBoxInstruments.Text <> StrCheck Then

            For i = 0 To ChordsComboBoxInstruments.Items.Count - 1

                If ChordsComboBoxInstruments.Text = ChordsComboBoxInstruments.Items.Item(i).ToString Then

                    StrInstrument = ChordsComboBoxInstruments.Text
                    ' For example, "024 Acoustic guitar (nylon)" gives Mid "024", then Val 24, so
                    ' ChangeInstrumentChords(24) is called and LblcomboInfo shows "24".
                    Instrument2InMemory = CInt(Val(Mid(StrInstrument, 1, 3)))
                    Call ChangeInstrumentChords(Instrument2InMemory)
                    LblInstrumInfo.Text = StrInstrument
                    LblcomboInfo.Text = Instrument2InMemory.ToString
                    FlagChecking = True
                End If
            Next

        Else
            If FlagChecking = False Then
                ChordsComboBoxInstruments.Text = StrCheck
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads three note columns from MemóriaPauta: the row 2 value as the note, whether the column
    ''' name starts with "#", and whether the row 3 value starts with "b". It then picks sharp or
    ''' flat flags by the Acidentes mode and hands all three notes to
    ''' ColocaçãoEmBlocoDosAcordesTernários at CoordenadaXInf. No path assigns the function's
    ''' result, so it returns False.
    ''' </summary>
    Private Function AfixaçãoEmPautaAcordesTernáriosEmBloco(Ternário1 As Integer, Ternário2 As Integer, Ternário3 As Integer) As Boolean

        ' Any runtime error in the body jumps to Erro. Examples are a column index outside the
        ' grid, a row 2 value that cannot convert to Integer, or a row 3 value that is Nothing,
        ' which makes .ToString fail.
        On Error GoTo Erro

        ' Column 0 or a negative index for any of the three notes exits without placing anything.
        ' For example, (0, 5, 9) returns at once.
        If Ternário1 > 0 And Ternário2 > 0 And Ternário3 > 0 Then

            ' The cell Value is converted implicitly to Integer. A value that cannot convert
            ' raises an error and goes to Erro instead of placing a partial chord.
            Dim OutraNotaTernário1 As Integer = MemóriaPauta.Rows(2).Cells(Ternário1).Value
            Dim OutraNotaTernário2 As Integer = MemóriaPauta.Rows(2).Cells(Ternário2).Value
            Dim OutraNotaTernário3 As Integer = MemóriaPauta.Rows(2).Cells(Ternário3).Value

            Dim SustenidoTernário1 As String = MemóriaPauta.Columns(Ternário1).Name
            Dim SustenidoTernário2 As String = MemóriaPauta.Columns(Ternário2).Name
            Dim SustenidoTernário3 As String = MemóriaPauta.Columns(Ternário3).Name

            Dim AcidenteTernário1 As String = MemóriaPauta.Rows(3).Cells(Ternário1).Value.ToString
            Dim AcidenteTernário2 As String = MemóriaPauta.Rows(3).Cells(Ternário2).Value.ToString
            Dim AcidenteTernário3 As String = MemóriaPauta.Rows(3).Cells(Ternário3).Value.ToString

            Dim SustenidoTernário1YN As Boolean = False
            Dim SustenidoTernário2YN As Boolean = False
            Dim SustenidoTernário3YN As Boolean = False
            Dim BeMoleTernário1YN As Boolean = False
            Dim BeMoleTernário2YN As Boolean = False
            Dim BeMoleTernário3YN As Boolean = False

            ' These first flags last only when Acidentes is none of the recognised modes. The two
            ' blocks below overwrite them in every other case.
            If Mid(SustenidoTernário1, 1, 1) = "#" Then SustenidoTernário1YN = True Else SustenidoTernário1YN = False
            If Mid(SustenidoTernário2, 1, 1) = "#" Then SustenidoTernário2YN = True Else SustenidoTernário2YN = False
            If Mid(SustenidoTernário3, 1, 1) = "#" Then SustenidoTernário3YN = True Else SustenidoTernário3YN = False
            If Mid(AcidenteTernário1, 1, 1) = "b" Then BeMoleTernário1YN = True Else BeMoleTernário1YN = False
            If Mid(AcidenteTernário2, 1, 1) = "b" Then BeMoleTernário2YN = True Else BeMoleTernário2YN = False
            If Mid(AcidenteTernário3, 1, 1) = "b" Then BeMoleTernário3YN = True Else BeMoleTernário3YN = False

            ' Sharps mode, and the empty mode, takes its flags only from the column names and
            ' clears every flat. For example, a column whose name starts with "#" and whose row 3
            ' value starts with "b" is placed as sharp only.
            If Acidentes = "Sustenidos" Or Acidentes = "" Then
                SustenidoTernário1YN = Mid(SustenidoTernário1, 1, 1) = "#"
                SustenidoTernário2YN = Mid(SustenidoTernário2, 1, 1) = "#"
                SustenidoTernário3YN = Mid(SustenidoTernário3, 1, 1) = "#"
                BeMoleTernário1YN = False
                BeMoleTernário2YN = False
                BeMoleTernário3YN = False
            End If


            ' Flats mode takes its flags only from row 3 and clears every sharp. The same column
            ' from the example above is placed as flat only.
            If Acidentes = "Bemóis" Then
                BeMoleTernário1YN = Mid(AcidenteTernário1, 1, 1) = "b"
                BeMoleTernário2YN = Mid(AcidenteTernário2, 1, 1) = "b"
                BeMoleTernário3YN = Mid(AcidenteTernário3, 1, 1) = "b"
                SustenidoTernário1YN = False
                SustenidoTernário2YN = False
                SustenidoTernário3YN = False
            End If
            ' For an unrecognised mode, the message is shown but execution continues. The chord is
            ' still placed with the flags from the first checks, so a note can have both its sharp
            ' and flat flags True.
            If Acidentes <> "Bemóis" And Acidentes <> "Sustenidos" And Acidentes <> "" Then
                MsgBox("Erro no modo de acidentar  as  notas ...click em -#- ou -b- ")
            End If

            ' Passes each note with its two accidental flags, in the order the three column
            ' indexes were given, together with the shared CoordenadaXInf position.
            Call ColocaçãoEmBlocoDosAcordesTernários(CoordenadaXInf, OutraNotaTernário1, SustenidoTernário1YN, BeMoleTernário1YN, OutraNotaTernário2, SustenidoTernário2YN, BeMoleTernário2YN,
                                                     OutraNotaTernário3, SustenidoTernário3YN, BeMoleTernário3YN)

        Else

            Exit Function

        End If

        ' Keeps the normal path from falling through into the Erro handler and showing the error
        ' message.
        Exit Function

Erro:

        ' ErrorToString returns the text of the current error. After the message, the function
        ' ends and returns False, just as it does on success.
        MsgBox("Detectado um erro na Function AfixaçãoEmPautaAcordesTernários...." & ErrorToString)

    End Function

End Class
