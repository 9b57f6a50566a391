' Builds two instrument pickers on the form and places chord notes read from the MemóriaPauta
' grid. Each picker is a combo box bound to a list of 128 numbered instrument names. When its text
' exactly matches an item, its TextChanged handler turns the first three characters into a program
' number, sends it to ChangeInstrument or ChangeInstrumentChords, and stores the name in
' StrSoloInstrument or StrInstrument. The key handlers then write that stored name back, so typed
' text does not stay in the box. Both pickers report into the same two labels, so the latest
' choice from either one is what they show. The two chord functions read three or four grid
' columns, pick sharp or flat flags from the shared Acidentes mode, and hand each note to the
' matching block placement routine.
Imports System.Drawing.Printing


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the solo picker and its two info labels, then wires the handlers. The labels start
    ''' hidden and are placed just left of the combo box, which sits at x 450. The chords picker
    ''' setup only adds these labels to the form and does not style them, so their look comes from
    ''' here alone.
    ''' </summary>
    Public Sub CreateComboBoxSoloInstruments()
        ' ComboBox to Solo Instruments
        With LblcomboInfo
            .AutoSize = True
            .Location = New Point(255, 565)
            .Font = New Font("Arial", 8, Drawing.FontStyle.Bold)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BorderStyle = BorderStyle.FixedSingle
            .TextAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.FromArgb(10, 10, 10)
            .Visible = False
        End With
        With LblInstrumInfo
            .AutoSize = True
            .Location = New Point(250, 566)
            .Font = New Font("Arial", 8, Drawing.FontStyle.Bold)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .BorderStyle = BorderStyle.FixedSingle
            .TextAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.FromArgb(10, 10, 10)
            .Visible = False
        End With
        ' Entry i holds the name whose first three characters are i with leading zeros, from 000
        ' to 127. The text-to-number step in the TextChanged handler depends on every entry
        ' keeping that three-digit prefix; for example, entry 71 starts with 071.
        Dim sourceInstrumento = New String(127) {"000 Acoustic grand piano", "001 Bright acoustic piano", "002 Electric grand piano", "003 Honky-tonk piano",
                                         "004 Rhodes(piano)", "005 Chorused(piano)", "006 Harpsichord", "007 Clavinet",
                                         "008 Celesta", "009 Glockenspiel", "010 Music(box)", "011 Vibraphone",
                                         "012 Marimba", "013 Xylophone", "014 Tubular(bells)", "015 Dulcimer",
                                         "016 Hammond(organ)", "017 Percussive(organ)", "018 Rock(organ)", "019 Church(organ)",
                                         "020 Reed(organ)", "021 Accordion", "022 Harmonica", "023 Tango(accordion)",
                                         "024 Acoustic guitar (nylon)", "025 Acoustic(guitar(steel))", "026 Electric(guitar(jazz))", "027 Electric(guitar(clean))",
                                         "028 Electric(guitar(muted))", "029 Overdriven(guitar)", "030 Distortion(guitar)", "031 Guitar(harmonics)",
                                         "032 Acoustic bass", "033 Electric bass (finger)", "034 Electric bass (pick)", "035 Fretless bass",
                                         "036 Slap bass 1", "037 Slap bass 2", "038 Synth bass 1", "039 Synth bass 2",
                                         "040 Violin", "041 Viola", "042 Cello", "043 Contrabass",
                                         "044 Tremolo strings", "045 Pizzicato strings", "046 Orchestral harp", "047 Timpani",
                                         "048 String ensemble 1", "049 String ensemble 2", "050 Synth.strings(1)", "051 Synth.strings(2)",
                                         "052 Choir(Aahs)", "053 Voice(Oohs)", "054 Synth(voice)", "055 Orchestra(hit)",
                                         "056 Trumpet", "057 Trombone", "058 Tuba", "059 Muted(trumpet)",
                                         "060 French(horn)", "061 Brass(section)", "062 Synth.brass(1)", "063 Synth.brass(2)",
                                         "064 Soprano sax", "065 Alto sax", "066 Tenor sax", "067 Baritone sax",
                                         "068 Oboe", "069 English horn", "070 Bassoon", "071 Clarinet",
                                         "072 Piccolo", "073 Flute", "074 Recorder", "075 Pan flute",
                                         "076 Bottle blow", "077 Shakuhachi", "078 Whistle", "079 Ocarina",
                                         "080 Lead 1 (square)", "081 Lead 2 (sawtooth)", "082 Lead 3 (calliope lead)", "083 Lead 4 (chiff lead)",
                                         "084 Lead 5 (charang)", "085 Lead 6 (voice)", "086 Lead 7 (fifths)", "087 Lead 8 (brass + lead)",
                                         "088 Pad 1 (new age)", "089 Pad 2 (warm)", "090 Pad 3 (polysynth)", "091 Pad 4 (choir)",
                                         "092 Pad 5 (bowed)", "093 Pad 6 (metallic)", "094 Pad 7 (halo)", "095 Pad 8 (sweep)",
                                         "096 FX 1 (rain)", "097 FX 2 (soundtrack)", "098 FX 3 (crystal)", "099 FX 4 (atmosphere)",
                                         "100 FX 5 (brightness)", "101 FX 6 (goblins)", "102 FX 7 (echoes)", "103 FX 8 (sci-fi)",
                                         "104 Sitar", "105 Banjo", "106 Shamisen", "107 Koto",
                                         "108 Kalimba", "109 Bagpipe", "110 Fiddle", "111 Shanai2",
                                         "112 Tinkle Bell", "113 Agogo", "114 Steel Drums", "115 Woodblock",
                                         "116 Taiko Drum", "117 Melodic Tom", "118 Synth Drum2", "119 Reverse Cymbal",
                                         "120 Guitar fret noise", "121 Breath noise", "122 Seashore", "123 Bird tweet",
                                         "124 Telephone ring", "125 Helicopter", "126 Applause", "127 Gunshot"}

        With SoloComboBoxInstruments
            ' BeginUpdate and EndUpdate suspend redrawing while the list is bound and restyled, so
            ' every setting between them is applied before the box repaints.
            .BeginUpdate()
            .AutoCompleteMode = AutoCompleteMode.None
            .MaxLength = 0
            .MaxDropDownItems = 30
            .CausesValidation = True
            .SelectedIndex = -1
            ' Binding the string array makes each item a String, so Items(i).ToString in the
            ' TextChanged handler returns the full name that is compared with the typed or
            ' selected text.
            .DataSource = sourceInstrumento
            .Size = New Point(150, 50)
            .Location = New Point(450, 565)
            ' The help text is set after binding, so it is what the box first displays.
            .Text = "Solo Instrument List"
            .BackColor = Color.FromArgb(10, 10, 10)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .ItemHeight = 50
            .EndUpdate()
        End With
        Me.Controls.Add(LblcomboInfo)
        Me.Controls.Add(LblInstrumInfo)
        Me.Controls.Add(SoloComboBoxInstruments)
        ' Handlers are attached only after every property above is set, so the DataSource and Text
        ' assignments during setup never trigger an instrument change.
        AddHandler SoloComboBoxInstruments.TextChanged, AddressOf SoloComboBoxInstruments_TextChanged
        AddHandler SoloComboBoxInstruments.KeyPress, AddressOf SoloComboBoxInstruments_KeyPress
        AddHandler SoloComboBoxInstruments.KeyUp, AddressOf SoloComboBoxInstruments_KeyUp
    End Sub
    ''' <summary>
    ''' Runs after each key release and replaces whatever was typed. The test passes unless the text
    ''' equals both the help text and StrSoloInstrument at once, so the box is rewritten on almost
    ''' every key. It is rewritten with the last confirmed name if there is one, otherwise with the
    ''' help text. The handler takes EventArgs instead of the key event types, which VB's relaxed
    ''' delegate conversion lets AddHandler accept.
    ''' </summary>
    Private Sub SoloComboBoxInstruments_KeyUp(sender As Object, e As EventArgs)
        Dim TextoDeAjuda As String = "Solo Instrument List"
        If SoloComboBoxInstruments.Text <> TextoDeAjuda Or SoloComboBoxInstruments.Text <> StrSoloInstrument Then
            If StrSoloInstrument <> "" Then
                ' Clearing Text first leaves an empty edit field, so assigning SelectedText then
                ' inserts the whole name as the box's only text.
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = StrSoloInstrument
            Else
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = TextoDeAjuda
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same rewrite as the KeyUp handler, run when a character key is pressed, so a character typed
    ''' into the box is replaced by the stored name or the help text.
    ''' </summary>
    Private Sub SoloComboBoxInstruments_KeyPress(sender As Object, e As EventArgs)
        Dim TextoDeAjuda As String = "Solo Instrument List"
        If SoloComboBoxInstruments.Text <> TextoDeAjuda Or SoloComboBoxInstruments.Text <> StrSoloInstrument Then
            If StrSoloInstrument <> "" Then
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = StrSoloInstrument
            Else
                SoloComboBoxInstruments.Text = ""
                SoloComboBoxInstruments.SelectedText = TextoDeAjuda
            End If
        End If
    End Sub
    ''' <summary>
    ''' Converts a selection into an instrument change. The box text is compared by string equality
    ''' with every list item, and only a full match acts. Partial text, including the empty text
    ''' left briefly by the key handlers, changes nothing.
    ''' </summary>
    Private Sub SoloComboBoxInstruments_TextChanged(sender As Object, e As EventArgs)
        Dim TextoDeAjuda As String = "Solo Instrument List"
        Dim InstrumentoEncontrado As Boolean = False
        If SoloComboBoxInstruments.Text <> TextoDeAjuda Then
            ' The loop keeps scanning after a match. Because the numeric prefixes make every name
            ' unique, at most one item can match.
            For i = 0 To Me.SoloComboBoxInstruments.Items.Count - 1
                If SoloComboBoxInstruments.Text = Me.SoloComboBoxInstruments.Items(i).ToString Then
                    StrSoloInstrument = SoloComboBoxInstruments.Text
                    ' Mid takes the first three characters and Val reads them as a number. For
                    ' example, '025 Acoustic(guitar(steel))' gives '025' and then 25, and 25 is
                    ' the value passed to ChangeInstrument.
                    Instrument1InMemory = Val(Mid(StrSoloInstrument, 1, 3))
                    ChangeInstrument(Instrument1InMemory)
                    ' LblInstrumInfo gets the full name and LblcomboInfo the bare number. Both
                    ' labels are shared with the chords picker, so they show whichever picker
                    ' matched last.
                    LblInstrumInfo.Text = StrSoloInstrument
                    LblcomboInfo.Text = Instrument1InMemory.ToString
                    InstrumentoEncontrado = True
                End If
            Next
        Else
            ' Reached only when the text equals the help text. The flag is still False at that
            ' point, so this always assigns the help text back to the box.
            If Not InstrumentoEncontrado Then SoloComboBoxInstruments.Text = TextoDeAjuda
        End If
    End Sub
    ''' <summary>
    ''' Chords counterpart of CreateComboBoxSoloInstruments. It uses the same list and styling and
    ''' its own help text, and places the box at x 600, to the right of the solo box.
    ''' </summary>
    Public Sub CreateComboBoxChordsInstruments()
        ' ComboBox to Chords Instruments
        Dim sourceInstrumento = New String(127) {"000 Acoustic grand piano", "001 Bright acoustic piano", "002 Electric grand piano", "003 Honky-tonk piano",
                                         "004 Rhodes(piano)", "005 Chorused(piano)", "006 Harpsichord", "007 Clavinet",
                                         "008 Celesta", "009 Glockenspiel", "010 Music(box)", "011 Vibraphone",
                                         "012 Marimba", "013 Xylophone", "014 Tubular(bells)", "015 Dulcimer",
                                         "016 Hammond(organ)", "017 Percussive(organ)", "018 Rock(organ)", "019 Church(organ)",
                                         "020 Reed(organ)", "021 Accordion", "022 Harmonica", "023 Tango(accordion)",
                                         "024 Acoustic guitar (nylon)", "025 Acoustic(guitar(steel))", "026 Electric(guitar(jazz))", "027 Electric(guitar(clean))",
                                         "028 Electric(guitar(muted))", "029 Overdriven(guitar)", "030 Distortion(guitar)", "031 Guitar(harmonics)",
                                         "032 Acoustic bass", "033 Electric bass (finger)", "034 Electric bass (pick)", "035 Fretless bass",
                                         "036 Slap bass 1", "037 Slap bass 2", "038 Synth bass 1", "039 Synth bass 2",
                                         "040 Violin", "041 Viola", "042 Cello", "043 Contrabass",
                                         "044 Tremolo strings", "045 Pizzicato strings", "046 Orchestral harp", "047 Timpani",
                                         "048 String ensemble 1", "049 String ensemble 2", "050 Synth.strings(1)", "051 Synth.strings(2)",
                                         "052 Choir(Aahs)", "053 Voice(Oohs)", "054 Synth(voice)", "055 Orchestra(hit)",
                                         "056 Trumpet", "057 Trombone", "058 Tuba", "059 Muted(trumpet)",
                                         "060 French(horn)", "061 Brass(section)", "062 Synth.brass(1)", "063 Synth.brass(2)",
                                         "064 Soprano sax", "065 Alto sax", "066 Tenor sax", "067 Baritone sax",
                                         "068 Oboe", "069 English horn", "070 Bassoon", "071 Clarinet",
                                         "072 Piccolo", "073 Flute", "074 Recorder", "075 Pan flute",
                                         "076 Bottle blow", "077 Shakuhachi", "078 Whistle", "079 Ocarina",
                                         "080 Lead 1 (square)", "081 Lead 2 (sawtooth)", "082 Lead 3 (calliope lead)", "083 Lead 4 (chiff lead)",
                                         "084 Lead 5 (charang)", "085 Lead 6 (voice)", "086 Lead 7 (fifths)", "087 Lead 8 (brass + lead)",
                                         "088 Pad 1 (new age)", "089 Pad 2 (warm)", "090 Pad 3 (polysynth)", "091 Pad 4 (choir)",
                                         "092 Pad 5 (bowed)", "093 Pad 6 (metallic)", "094 Pad 7 (halo)", "095 Pad 8 (sweep)",
                                         "096 FX 1 (rain)", "097 FX 2 (soundtrack)", "098 FX 3 (crystal)", "099 FX 4 (atmosphere)",
                                         "100 FX 5 (brightness)", "101 FX 6 (goblins)", "102 FX 7 (echoes)", "103 FX 8 (sci-fi)",
                                         "104 Sitar", "105 Banjo", "106 Shamisen", "107 Koto",
                                         "108 Kalimba", "109 Bagpipe", "110 Fiddle", "111 Shanai2",
                                         "112 Tinkle Bell", "113 Agogo", "114 Steel Drums", "115 Woodblock",
                                         "116 Taiko Drum", "117 Melodic Tom", "118 Synth Drum2", "119 Reverse Cymbal",
                                         "120 Guitar fret noise", "121 Breath noise", "122 Seashore", "123 Bird tweet",
                                         "124 Telephone ring", "125 Helicopter", "126 Applause", "127 Gunshot"}

        ' The same update pair and property order as the solo picker. The handlers are again
        ' attached only after the help text is in place.
        With ChordsComboBoxInstruments
            .BeginUpdate()
            .AutoCompleteMode = AutoCompleteMode.None
            .MaxLength = 0
            .MaxDropDownItems = 30
            .CausesValidation = True
            .SelectedIndex = -1
            .DataSource = sourceInstrumento
            .Size = New Point(150, 50)
            .Location = New Point(600, 565)
            .Text = "Chords Instrument List"
            .BackColor = Color.FromArgb(10, 10, 10)
            .ForeColor = Color.FromArgb(120, 120, 120)
            .ItemHeight = 50
            .EndUpdate()
        End With
        Me.Controls.Add(LblcomboInfo)
        Me.Controls.Add(LblInstrumInfo)
        Me.Controls.Add(ChordsComboBoxInstruments)
        AddHandler ChordsComboBoxInstruments.TextChanged, AddressOf ChordsComboBoxInstruments_TextChanged
        AddHandler ChordsComboBoxInstruments.KeyPress, AddressOf ChordsComboBoxInstruments_KeyPress
        AddHandler ChordsComboBoxInstruments.KeyUp, AddressOf ChordsComboBoxInstruments_KeyUp
    End Sub
    ''' <summary>
    ''' Same rewrite as the solo KeyUp handler, but it restores StrInstrument, the last confirmed
    ''' chords instrument, or else the chords help text.
    ''' </summary>
    Private Sub ChordsComboBoxInstruments_KeyUp(sender As Object, e As EventArgs)
        Dim TextoDeAjuda As String = "Chords Instrument List"
        If ChordsComboBoxInstruments.Text <> TextoDeAjuda Or ChordsComboBoxInstruments.Text <> StrInstrument Then
            If StrInstrument <> "" Then
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrInstrument
            Else
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = TextoDeAjuda
            End If
        End If
    End Sub
    ''' <summary>
    ''' Key-press counterpart of the handler above, with the same condition and the same restore
    ''' rule.
    ''' </summary>
    Private Sub ChordsComboBoxInstruments_KeyPress(sender As Object, e As EventArgs)
        Dim TextoDeAjuda As String = "Chords Instrument List"
        If ChordsComboBoxInstruments.Text <> TextoDeAjuda Or ChordsComboBoxInstruments.Text <> StrInstrument Then
            If StrInstrument <> "" Then
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = StrInstrument
            Else
                ChordsComboBoxInstruments.Text = ""
                ChordsComboBoxInstruments.SelectedText = TextoDeAjuda
            End If
        End If
    End Sub
    ''' <summary>
    ''' Like the solo TextChanged handler, but a match updates StrInstrument and Instrument2InMemory
    ''' and calls ChangeInstrumentChords. For '048 String ensemble 1', the prefix '048' yields 48.
    ''' </summary>
    Private Sub ChordsComboBoxInstruments_TextChanged(sender As Object, e As EventArgs)
        Dim TextoDeAjuda As String = "Chords Instrument List"
        Dim InstrumentoEncontrado As Boolean = False
        If ChordsComboBoxInstruments.Text <> TextoDeAjuda Then
            For i = 0 To Me.ChordsComboBoxInstruments.Items.Count - 1
                If ChordsComboBoxInstruments.Text = Me.ChordsComboBoxInstruments.Items(i).ToString Then
                    StrInstrument = ChordsComboBoxInstruments.Text
                    Instrument2InMemory = Val(Mid(StrInstrument, 1, 3))
                    ChangeInstrumentChords(Instrument2InMemory)
                    LblInstrumInfo.Text = StrInstrument
                    LblcomboInfo.Text = Instrument2InMemory.ToString
                    InstrumentoEncontrado = True
                End If
            Next
        Else
            If Not InstrumentoEncontrado Then ChordsComboBoxInstruments.Text = TextoDeAjuda
        End If
    End Sub

    ''' <summary>
    ''' Reads a three-note chord from MemóriaPauta, where each argument is a column index. Row 2 of
    ''' the column supplies the note value that is passed on. The column Name marks a sharp when it
    ''' starts with '#', and the row 3 cell text marks a flat when it starts with 'b'. On Error
    ''' sends any runtime failure in the body to TrataErro, which shows the error text and leaves.
    ''' Such failures include an index outside the grid or a row 3 cell whose Value is Nothing when
    ''' ToString is called.
    ''' </summary>
    Private Function AfixaçãoEmPautaAcordesTernáriosEmBloco(ByVal Ternário1 As Integer, ByVal Ternário2 As Integer, ByVal Ternário3 As Integer) As Boolean
        On Error GoTo TrataErro
        ' Every index must be positive, so column 0 can never be part of a chord. If any index is
        ' 0 or negative, nothing is read or placed and no message appears.
        If Ternário1 > 0 And Ternário2 > 0 And Ternário3 > 0 Then
            ' Row 2 values are converted to Integer implicitly. A value that cannot be converted
            ' raises an error, which goes to TrataErro.
            Dim TabMemóriaNúcleoTernário() As Integer = {MemóriaPauta.Rows(2).Cells(Ternário1).Value, MemóriaPauta.Rows(2).Cells(Ternário2).Value _
                                                         , MemóriaPauta.Rows(2).Cells(Ternário3).Value}
            Dim TabDosAcidentesTernários() As String = {MemóriaPauta.Columns(Ternário1).Name, MemóriaPauta.Columns(Ternário2).Name _
                                                        , MemóriaPauta.Columns(Ternário3).Name}
            Dim TabDasNotasComBemóisTernárias() As String = {MemóriaPauta.Rows(3).Cells(Ternário1).Value.ToString, MemóriaPauta.Rows(3).Cells(Ternário2).Value.ToString _
                                                      , MemóriaPauta.Rows(3).Cells(Ternário3).Value.ToString}

            Dim Acidente(2) As Boolean ' Sustenido
            ' Both flag sets are computed from the grid first. The mode checks below keep one set
            ' and clear the other.
            Acidente = {Mid(TabDosAcidentesTernários(0), 1, 1) = "#", Mid(TabDosAcidentesTernários(1), 1, 1) = "#", Mid(TabDosAcidentesTernários(2), 1, 1) = "#"}
            Dim Acidente1(2) As Boolean ' Bemol
            Acidente1 = {Mid(TabDasNotasComBemóisTernárias(0), 1, 1) = "b", Mid(TabDasNotasComBemóisTernárias(1), 1, 1) = "b", Mid(TabDasNotasComBemóisTernárias(2), 1, 1) = "b"}
            ' Sharp mode, also used when Acidentes is empty. A column whose name starts with '#'
            ' and whose row 3 text starts with 'b' ends up with its sharp flag True and its flat
            ' flag False.
            If Acidentes = "Sustenidos" Or Acidentes = "" Then
                Acidente = {Mid(TabDosAcidentesTernários(0), 1, 1) = "#", Mid(TabDosAcidentesTernários(1), 1, 1) = "#", Mid(TabDosAcidentesTernários(2), 1, 1) = "#"}
                Acidente1 = {False, False, False}
            End If
            ' Flat mode reverses that: the same column gives flat True and sharp False. In either
            ' known mode a note therefore never carries both flags.
            If Acidentes = "Bemóis" Then
                Acidente1 = {Mid(TabDasNotasComBemóisTernárias(0), 1, 1) = "b", Mid(TabDasNotasComBemóisTernárias(1), 1, 1) = "b", Mid(TabDasNotasComBemóisTernárias(2), 1, 1) = "b"}
                Acidente = {False, False, False}
            End If
            ' Any other mode shows the message but does not stop. The unfiltered flags computed
            ' above are passed on, so in this case a note can carry both flags.
            If Acidentes <> "Bemóis" And Acidentes <> "Sustenidos" And Acidentes <> "" Then
                MsgBox("Erro no modo de acidentar  as  notas ...click em -#- ou -b- ")
            End If
            ' Each note goes as a triple of value, sharp flag and flat flag, in argument order.
            ' The triples follow the shared CoordenadaXInf, which is passed unchanged.
            ColocaçãoEmBlocoDosAcordesTernários(CoordenadaXInf, TabMemóriaNúcleoTernário(0), Acidente(0), Acidente1(0),
                                                TabMemóriaNúcleoTernário(1), Acidente(1), Acidente1(1), TabMemóriaNúcleoTernário(2), Acidente(2), Acidente1(2))

        End If ' dos acordes ternários
        Exit Function
TrataErro:
        ' Reached only through On Error. ErrorToString supplies the text of the error that was
        ' raised.
        MsgBox("Detectado um erro na Function AfixaçãoEmPautaAcordesTernários...." & ErrorToString)
        Exit Function
    End Function

    ''' <summary>
    ''' Four-note version of the ternary function. It uses the same grid rows, the same
    ''' positive-index rule, the same mode selection and the same error handling, with a fourth
    ''' triple passed to ColocaçãoEmBlocoDosAcordesQuaternários.
    ''' </summary>
    Private Function AfixaçãoEmPautaAcordesQuaternáriosEmBloco(ByVal Quaternário1 As Integer, ByVal Quaternário2 As Integer, ByVal Quaternário3 As Integer, ByVal Quaternário4 As Integer) As Boolean
        On Error GoTo TrataErro
        ' A single zero or negative index among the four skips the whole chord. Nothing is placed
        ' for the other three notes either.
        If Quaternário1 > 0 And Quaternário2 > 0 And Quaternário3 > 0 And Quaternário4 > 0 Then
            Dim TabMemóriaNúcleoQuaternário() As Integer = {MemóriaPauta.Rows(2).Cells(Quaternário1).Value, MemóriaPauta.Rows(2).Cells(Quaternário2).Value _
                                                            , MemóriaPauta.Rows(2).Cells(Quaternário3).Value, MemóriaPauta.Rows(2).Cells(Quaternário4).Value}
            Dim TabDosAcidentesQuaternários() As String = {MemóriaPauta.Columns(Quaternário1).Name, MemóriaPauta.Columns(Quaternário2).Name _
                                                           , MemóriaPauta.Columns(Quaternário3).Name, MemóriaPauta.Columns(Quaternário4).Name}
            ' Calling ToString on each row 3 value means an empty cell among the four raises an
            ' error here, before any flags are built.
            Dim TabDasNotasComBemóisQuaternárias() As String = {MemóriaPauta.Rows(3).Cells(Quaternário1).Value.ToString, MemóriaPauta.Rows(3).Cells(Quaternário2).Value.ToString _
                                                         , MemóriaPauta.Rows(3).Cells(Quaternário3).Value.ToString, MemóriaPauta.Rows(3).Cells(Quaternário4).Value.ToString}

            Dim Acidente(3) As Boolean ' Sustenido
            Acidente = {Mid(TabDosAcidentesQuaternários(0), 1, 1) = "#", Mid(TabDosAcidentesQuaternários(1), 1, 1) = "#", Mid(TabDosAcidentesQuaternários(2), 1, 1) = "#", Mid(TabDosAcidentesQuaternários(3), 1, 1) = "#"}
            Dim Acidente1(3) As Boolean ' Bemol
            Acidente1 = {Mid(TabDasNotasComBemóisQuaternárias(0), 1, 1) = "b", Mid(TabDasNotasComBemóisQuaternárias(1), 1, 1) = "b", Mid(TabDasNotasComBemóisQuaternárias(2), 1, 1) = "b", Mid(TabDasNotasComBemóisQuaternárias(3), 1, 1) = "b"}
            ' Same three-mode rule as the ternary function. For example, if two of the four
            ' columns have names starting with '#', sharp mode sends True for those two sharp
            ' flags, False for the other two, and False for all four flat flags.
            If Acidentes = "Sustenidos" Or Acidentes = "" Then
                Acidente = {Mid(TabDosAcidentesQuaternários(0), 1, 1) = "#", Mid(TabDosAcidentesQuaternários(1), 1, 1) = "#", Mid(TabDosAcidentesQuaternários(2), 1, 1) = "#", Mid(TabDosAcidentesQuaternários(3), 1, 1) = "#"}
                Acidente1 = {False, False, False, False}
            End If
            If Acidentes = "Bemóis" Then
                Acidente1 = {Mid(TabDasNotasComBemóisQuaternárias(0), 1, 1) = "b", Mid(TabDasNotasComBemóisQuaternárias(1), 1, 1) = "b", Mid(TabDasNotasComBemóisQuaternárias(2), 1, 1) = "b", Mid(TabDasNotasComBemóisQuaternárias(3), 1, 1) = "b"}
                Acidente = {False, False, False, False}
            End If
            ' An unknown mode shows the message and still places the chord with both unfiltered
            ' flag sets.
            If Acidentes <> "Bemóis" And Acidentes <> "Sustenidos" And Acidentes <> "" Then
                MsgBox("Erro no modo de acidentar  as  notas ...click em -#- ou -b- ")
            End If
            ' The four triples keep the order of the Quaternário arguments, so swapping arguments
            ' at the call site changes which note gets which flags.
            ColocaçãoEmBlocoDosAcordesQuaternários(CoordenadaXInf, TabMemóriaNúcleoQuaternário(0), Acidente(0), Acidente1(0),
                                                   TabMemóriaNúcleoQuaternário(1), Acidente(1), Acidente1(1), TabMemóriaNúcleoQuaternário(2), Acidente(2), Acidente1(2),
                                                   TabMemóriaNúcleoQuaternário(3), Acidente(3), Acidente1(3))

        End If ' dos acordes quaternários
        Exit Function
TrataErro:
        ' The message names this function and appends the current error text, then the function
        ' returns without placing anything further.
        MsgBox("Detectado um erro na Function AfixaçãoEmPautaAcordesQuaternáriosEmBloco...." & ErrorToString)
        Exit Function
    End Function

End Class
