' Drives an on-screen piano and a chord keyboard through Windows MIDI output, sending every
' note-on, note-off and program change as a packed short message to hMidiOut. There are two
' parallel sets of senders: the solo set uses intMsg and Instrument1InMemory, and the chord set
' uses intMsgChords and Instrument2InMemory. Both play functions send a program change before each
' note-on. CreateMusicalKeyBoard builds the key labels and wires their mouse handlers: a press
' plays a note and sets TeclaSupIsClickid, a drag uses that flag, and a release clears it and
' stops the note. The chord key-up handler releases chord notes, and Key maps computer keys to
' keyboard indexes taken from numKeysWhite and numKeysBlack.
Imports System.Runtime.InteropServices

Partial Public Class SongWriterIII
    Inherits Form

    ''' <summary>
    ''' On key release, takes the chord's root index from KeyChords and sends note-off for each note
    ''' of the chord chosen by ChordsName, or only the root when VerifyChordsExist is False. It then
    ''' repaints those chord-key labels in their resting colour.
    ''' </summary>
    Private Sub lblChordsWithKey_KeyUp(sender As Object, e As KeyEventArgs)

        ' Any statement that fails is skipped and the next one runs, so a label index past the end
        ' of lblChordscKey does not stop the remaining notes from being released and recoloured.
        On Error Resume Next

        ' A failing KeyChords lookup, or a value outside 0–255 that makes CByte overflow, is
        ' passed over by On Error Resume Next rather than ending the handler.
        Dim ChordPositionIndex As Integer = CByte(KeyChords(e.KeyCode))
        ' RelevantNotesN always equals the root plus N−1. For example, with root 10,
        ' RelevantNotes1 is 10, RelevantNotes5 is 14 and RelevantNotes8 is 17.
        RelevantNotes1 = ChordPositionIndex
        RelevantNotes2 = ChordPositionIndex + 1
        RelevantNotes3 = ChordPositionIndex + 2
        RelevantNotes4 = ChordPositionIndex + 3
        RelevantNotes5 = ChordPositionIndex + 4
        RelevantNotes6 = ChordPositionIndex + 5
        RelevantNotes7 = ChordPositionIndex + 6
        RelevantNotes8 = ChordPositionIndex + 7
        RelevantNotes9 = ChordPositionIndex + 8
        RelevantNotes10 = ChordPositionIndex + 9
        RelevantNotes11 = ChordPositionIndex + 10
        RelevantNotes12 = ChordPositionIndex + 11

        ' When VerifyChordsExist is True, the chord shape is looked up; when it is False, only the
        ' single key itself is released.
        If VerifyChordsExist = True Then
            ' Inside this branch the selector is True, so the first Case whose test ChordsName =
            ' NamedChords(n) is True runs. If ChordsName matches none of NamedChords(1) to
            ' NamedChords(10), nothing is released.
            Select Case VerifyChordsExist
                ' Releases offsets 0, 4 and 7 from the root. The same notes must be passed to
                ' OffMusicalNoteChords with the current Octave to match the note-on.
                Case ChordsName = NamedChords(1)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes5, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)

                    ' Each released key goes back to white if its index is listed in numKeysWhite,
                    ' otherwise to black, undoing the highlight shown while it sounded.
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes5) Then
                        lblChordscKey(RelevantNotes5).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes5).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If

                ' Releases offsets 0, 5 and 8 from the root; for example, root 2 gives indexes 2,
                ' 7 and 10.
                Case ChordsName = NamedChords(2)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes6, Octave)
                    OffMusicalNoteChords(RelevantNotes9, Octave)

                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes6) Then
                        lblChordscKey(RelevantNotes6).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes6).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes9) Then
                        lblChordscKey(RelevantNotes9).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes9).BackColor = Color.Black
                    End If

                ' Releases offsets 0, 4 and 6 from the root.
                Case ChordsName = NamedChords(3)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes5, Octave)
                    OffMusicalNoteChords(RelevantNotes7, Octave)

                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes5) Then
                        lblChordscKey(RelevantNotes5).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes5).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes7) Then
                        lblChordscKey(RelevantNotes7).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes7).BackColor = Color.Black
                    End If

                ' A four-note shape: offsets 0, 4, 7 and 9 from the root.
                Case ChordsName = NamedChords(4)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes5, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)
                    OffMusicalNoteChords(RelevantNotes10, Octave)

                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes5) Then
                        lblChordscKey(RelevantNotes5).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes5).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes10) Then
                        lblChordscKey(RelevantNotes10).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes10).BackColor = Color.Black
                    End If

                ' A four-note shape: offsets 0, 4, 7 and 10 from the root.
                Case ChordsName = NamedChords(5)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes5, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)
                    OffMusicalNoteChords(RelevantNotes11, Octave)

                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes5) Then
                        lblChordscKey(RelevantNotes5).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes5).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes11) Then
                        lblChordscKey(RelevantNotes11).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes11).BackColor = Color.Black
                    End If

                ' Releases offsets 0, 3 and 7 from the root.
                Case ChordsName = NamedChords(6)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)

                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If

                ' Releases offsets 0, 3 and 8 from the root.
                Case ChordsName = NamedChords(7)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes9, Octave)

                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes9) Then
                        lblChordscKey(RelevantNotes9).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes9).BackColor = Color.Black
                    End If

                ' Releases offsets 0, 3 and 6 from the root.
                Case ChordsName = NamedChords(8)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes7, Octave)

                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes7) Then
                        lblChordscKey(RelevantNotes7).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes7).BackColor = Color.Black
                    End If

                ' A four-note shape: offsets 0, 3, 7 and 9 from the root.
                Case ChordsName = NamedChords(9)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)
                    OffMusicalNoteChords(RelevantNotes10, Octave)

                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes10) Then
                        lblChordscKey(RelevantNotes10).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes10).BackColor = Color.Black
                    End If

                ' A four-note shape: offsets 0, 3, 7 and 10 from the root.
                Case ChordsName = NamedChords(10)
                    OffMusicalNoteChords(RelevantNotes1, Octave)
                    OffMusicalNoteChords(RelevantNotes4, Octave)
                    OffMusicalNoteChords(RelevantNotes8, Octave)
                    OffMusicalNoteChords(RelevantNotes11, Octave)

                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes4) Then
                        lblChordscKey(RelevantNotes4).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes4).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                    If numKeysWhite.Contains(RelevantNotes11) Then
                        lblChordscKey(RelevantNotes11).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes11).BackColor = Color.Black
                    End If

            End Select

        ElseIf VerifyChordsExist = False Then
            ' With chords turned off, the key itself is the only sounding note, so only its index
            ' is stopped and recoloured.
            OffMusicalNoteChords(ChordPositionIndex, Octave)

            If numKeysWhite.Contains(ChordPositionIndex) Then
                lblChordscKey(ChordPositionIndex).BackColor = Color.White
            Else
                lblChordscKey(ChordPositionIndex).BackColor = Color.Black
            End If
        End If
    End Sub

    ''' <summary>
    ''' Plays one chord note on the chord instrument and returns True when the MIDI driver accepts
    ''' the message.
    ''' </summary>
    Public Function PlayMusicalChords(ByVal NoteChords As Byte, ByVal Volume As Byte, ByVal bOct As Byte) As Boolean

        ' A program change for Instrument2InMemory is sent before every note-on, so the chord
        ' voice follows that field even if it has changed since the last note.
        ChangeInstrumentChords(Instrument2InMemory)

        ' The sum is worked out as Integer and narrowed back into the Byte parameter, so a total
        ' above 255 raises an overflow. For example, note 3 at octave 2 gives 3 + 21 + 24 = 48; 21
        ' is the MIDI number of the lowest piano key.
        NoteChords += 21 + 12 * bOct

        ' midiOutShortMsg reads the status from the low byte, the note from the second byte and
        ' the velocity from the third. For example, volume 100 and note 48 give 6,553,600 + 12,288
        ' = 6,565,888 plus KeyOn.
        intMsgChords = Volume * Convert.ToInt32("10000", 16) +
                       NoteChords * Convert.ToInt32("100", 16) + NativeMethodsIII.KeyOn

        ' Only a zero return, the success code, gives True; any driver error becomes False and
        ' throws nothing.
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsgChords) = 0
    End Function
    ''' <summary>
    ''' Stops a chord note. It uses the same 21 + 12 × octave offset as PlayMusicalChords, so
    ''' passing the same index and octave releases the note that was started.
    ''' </summary>
    Public Function OffMusicalNoteChords(ByVal NoteChords As Integer, ByVal bOct As Integer) As Boolean

        NoteChords += 21 + 12 * bOct

        ' The third byte is left at zero. No program change is sent first, so stopping a note
        ' never changes the chord instrument.
        intMsgChords = NoteChords * Convert.ToInt32("100", 16) + NativeMethodsIII.KeyOff
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsgChords) = 0
    End Function
    ''' <summary>
    ''' Sends a program change on the chord path; its parameter has the same name as the field
    ''' Instrument2InMemory and hides it inside this method.
    ''' </summary>
    Public Function ChangeInstrumentChords(ByVal Instrument2InMemory As Integer) As Boolean

        ' The program number goes in the first data byte, under the status constant
        ' InstrumentsChords rather than the Instruments constant used by ChangeInstrument.
        intMsgChords = Instrument2InMemory * Convert.ToInt32("100", 16) + NativeMethodsIII.InstrumentsChords
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsgChords) = 0
    End Function
    ''' <summary>
    ''' Creates one label per keyboard index from 1 upward, sizes and places it as a white or black
    ''' key according to numKeysWhite and numKeysBlack, adds it to the form and wires its four mouse
    ''' handlers.
    ''' </summary>
    Public Sub CreateMusicalKeyBoard()
        ' Points are used here as width and height: white keys are 22 by 80 and black keys are 12
        ' by 50.
        Dim SizeWhite As New Point(22, 80)
        Dim SizeBlack As New Point(12, 50)
        ' White keys start at X 30 and black keys at X 25. Both have Y 300, and another 300 is
        ' added when placing them, so the row sits at Y 600.
        Dim MusicalKeyPos As New Point(30, 300)
        Dim MusicalKeyPos2 As New Point(25, 300)
        Dim PosX As Integer

        ' Index 0 gets no label here; labels fill indexes 1 through the last element of
        ' lblMuscKey.
        For i As Integer = 1 To lblMuscKey.Count - 1
            lblMuscKey(i) = New Label
            With lblMuscKey(i)
                .BorderStyle = BorderStyle.FixedSingle

                If numKeysWhite.Contains(i) = True Then
                    .Size = New Size(SizeWhite)
                    .BackColor = Color.White
                    ' PosX counts the white keys already placed, so the nth white key lands at 30
                    ' + 21 × (n−1).
                    .Location = New Point(MusicalKeyPos.X + PosX, MusicalKeyPos.Y + 300)
                    ' The step of 21 is one less than the width of 22, so neighbouring white keys
                    ' overlap by one pixel and share a border line.
                    PosX += 21
                    .SendToBack()
                End If

                If numKeysBlack.Contains(i) = True Then
                    .BackColor = Color.Black
                    .Size = New Size(SizeBlack)
                    ' PosX already includes the white key before this one, so a black key starts 5
                    ' pixels left of the next white key. For example, with PosX 21 the black key
                    ' spans 46–58 and the next white key starts at 51, so the black key straddles
                    ' the boundary.
                    .Location = New Point(MusicalKeyPos2.X + PosX, MusicalKeyPos2.Y + 300)
                End If

                Me.Controls.Add(lblMuscKey(i))
                ' Black keys are raised only after being added to Controls, so they are drawn over
                ' the white keys they overlap.
                If numKeysBlack.Contains(i) Then lblMuscKey(i).BringToFront()

                ' Every created label gets all four handlers, including one whose index is in
                ' neither key list.
                AddHandler .MouseDown, AddressOf lblMuscKey_MouseDown
                AddHandler .MouseUp, AddressOf lblMuscKey_MouseUp
                AddHandler .MouseMove, AddressOf lblMuscKey_MouseMove
                AddHandler .MouseLeave, AddressOf lblMuscKey_MouseLeave
            End With
        Next
    End Sub
    ''' <summary>
    ''' Pressing a piano key greys it, updates the solo coordinates, plays the note and sets the
    ''' held-key flag that MouseMove relies on.
    ''' </summary>
    Private Sub lblMuscKey_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        ChangeInstrument(Instrument1InMemory)

        ' The label's position in lblMuscKey is the key index used for the colour lists and as the
        ' note number.
        Dim Indice As Integer = Array.IndexOf(lblMuscKey, sender)

        If numKeysWhite.Contains(Indice) Then lblMuscKey(Indice).BackColor = Color.Gray
        If numKeysBlack.Contains(Indice) Then lblMuscKey(Indice).BackColor = Color.Gray

        DesignaçãoDaNotaPianoSup(CByte(Indice))

        ' The shared X coordinate grows by EspassamentoEntreNotas on each press, and the new value
        ' is passed with NotaSolo to ObtençãoCoordenadaYSup.
        CoordenadaXSup = CoordenadaXSup + EspassamentoEntreNotas
        ObtençãoCoordenadaYSup(NotaSolo, CoordenadaXSup)

        ' The sounding MIDI note is Indice + 21 + 12 × Octave at VolumeKey; for example, index 10
        ' at octave 3 gives 67.
        PlayMusicalNote(CByte(Indice), VolumeKey, Octave)
        ' MouseMove acts only while this flag is True; MouseUp clears it.
        TeclaSupIsClickid = True

        Memória.TimerTim1(sender, e)

    End Sub
    ''' <summary>
    ''' Releasing a key restores its colour, clears the held flag and sends the matching note-off.
    ''' </summary>
    Private Sub lblMuscKey_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        Dim Indice As Integer = Array.IndexOf(lblMuscKey, sender)

        ' Black is the fallback, so an index in neither list still ends up black.
        If numKeysWhite.Contains(Indice) Then
            lblMuscKey(Indice).BackColor = Color.White
        ElseIf numKeysBlack.Contains(Indice) Then
            lblMuscKey(Indice).BackColor = Color.Black
        Else
            lblMuscKey(Indice).BackColor = Color.Black
        End If
        TeclaSupIsClickid = False
        ' The note is computed with the same formula as PlayMusicalNote, so the note that was
        ' started is released as long as Octave has not changed while the key was held.
        OffMusicalNote(Indice, Octave)

    End Sub
    ''' <summary>
    ''' While the button is held, WinForms keeps sending mouse moves to the label that was pressed.
    ''' Indice is therefore the held key, and the pointer is compared against that key's own
    ''' horizontal span.
    ''' </summary>
    Private Sub lblMuscKey_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        Dim Indice As Integer = Array.IndexOf(lblMuscKey, sender)
        ' Cursor.Position is converted to form client coordinates, the same space as the keys'
        ' Left and Top, because the labels are children of the form.
        Dim position As Point = PointToClient(Cursor.Position)
        Dim CoordenadaX As Integer = position.X
        Dim CoordenadaY As Integer = position.Y

        Me.Cursor = Cursors.Hand

        ' The keyboard's height moves with the form's scroll, as the keys' Left does.
        If CoordenadaY > lblMuscKey(1).Top And CoordenadaY < lblMuscKey(1).Bottom And TeclaSupIsClickid = True Then
            ' Drag handling applies only while the pointer's X lies between 50 and 780.
            If CoordenadaX > 50 And CoordenadaX < 780 Then
                ' The pointer is tested against the held key's horizontal span alone.
                If CoordenadaX < lblMuscKey(Indice).Left Or CoordenadaX > lblMuscKey(Indice).Left + lblMuscKey(Indice).Width Then
                    ' When the pointer has left that span, EventoUpIII is called first and
                    ' EventoDownIII second.
                    MouseEventsIII.EventoUpIII()
                    MouseEventsIII.EventoDownIII()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Restores the key's resting colour and the default cursor when the pointer leaves; no
    ''' note-off is sent here, so a sounding note lasts until MouseUp.
    ''' </summary>
    Private Sub lblMuscKey_MouseLeave(sender As Object, e As System.EventArgs)

        Dim Indice As Integer = Array.IndexOf(lblMuscKey, sender)

        If numKeysWhite.Contains(Indice) Then
            lblMuscKey(Indice).BackColor = Color.White
        Else
            lblMuscKey(Indice).BackColor = Color.Black
        End If
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Plays a solo note on Instrument1InMemory through intMsg. It mirrors PlayMusicalChords,
    ''' including the Byte overflow above a sum of 255.
    ''' </summary>
    Public Function PlayMusicalNote(ByVal Note As Byte, ByVal Volume As Byte, ByVal bOct As Byte) As Boolean

        ChangeInstrument(Instrument1InMemory)

        ' For example, note 40 at octave 1 gives 40 + 21 + 12 = 73.
        Note += 21 + 12 * bOct

        intMsg = Volume * Convert.ToInt32("10000", 16) +
                 Note * Convert.ToInt32("100", 16) + NativeMethodsIII.KeyOn

        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsg) = 0
    End Function
    ''' <summary>
    ''' The solo note-off. It takes Integer arguments, so the offset sum cannot overflow here, and
    ''' the third byte is left at zero.
    ''' </summary>
    Public Function OffMusicalNote(ByVal Note As Integer, ByVal bOct As Integer) As Boolean

        Note += 21 + 12 * bOct

        intMsg = Note * Convert.ToInt32("100", 16) + NativeMethodsIII.KeyOff
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsg) = 0
    End Function
    ''' <summary>
    ''' Sends a program change under the Instruments status constant, with instCode in the first
    ''' data byte.
    ''' </summary>
    Public Function ChangeInstrument(ByVal instCode As Integer) As Boolean

        intMsg = instCode * Convert.ToInt32("100", 16) + NativeMethodsIII.Instruments
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsg) = 0
    End Function
    ''' <summary>
    ''' Maps a computer key code to a keyboard index drawn from numKeysWhite or numKeysBlack, or
    ''' returns 0 when the key is not in any of the four rows.
    ''' </summary>
    Public Function Key(ByVal keycode As Integer) As Integer

        ' The four rows are rebuilt on each call, and no key appears in more than one of them.
        Dim OctavaSuperNum() As Keys = {Keys.W,
                                     Keys.E,
                                     Keys.T,
                                     Keys.Y,
                                     Keys.U}

        Dim OctavaMediaNum() As Keys = {Keys.A,
                                     Keys.S,
                                     Keys.D,
                                     Keys.F,
                                     Keys.G,
                                     Keys.H,
                                     Keys.J,
                                     Keys.K}

        Dim OctavaInferiorNum() As Keys = {Keys.Z,
                                     Keys.X,
                                     Keys.C,
                                     Keys.V,
                                     Keys.B,
                                     Keys.N,
                                     Keys.M,
                                     Keys.Oemcomma}

        Dim OctavaAtivaNum() As Keys = {Keys.D1,
                                    Keys.D2,
                                    Keys.D3,
                                    Keys.D4,
                                    Keys.D5,
                                    Keys.D6,
                                    Keys.D7,
                                    Keys.D8}


        ' A key outside all four rows returns 0, so 0 means that no mapping was found.
        If OctavaSuperNum.Contains(keycode) _
        Or OctavaMediaNum.Contains(keycode) _
        Or OctavaInferiorNum.Contains(keycode) _
        Or OctavaAtivaNum.Contains(keycode) Then

            ' Row position p reads numKeysBlack(10 + p); for example, Keys.T is position 2 and
            ' gives numKeysBlack(12). numKeysBlack needs at least 15 entries.
            For X As Integer = 10 To 14
                If keycode = OctavaSuperNum(X - 10) Then
                    Msg.NoteTest = numKeysBlack(X)
                End If
            Next X

            ' Row position p reads numKeysWhite(14 + p); for example, Keys.S gives
            ' numKeysWhite(15).
            For X As Integer = 14 To 21
                If keycode = OctavaMediaNum(X - 14) Then
                    Msg.NoteTest = numKeysWhite(X)
                End If
            Next X

            ' Row position p reads numKeysWhite(p); for example, Keys.Z gives numKeysWhite(0).
            For X As Integer = 0 To 7
                If keycode = OctavaInferiorNum(X) Then
                    Msg.NoteTest = numKeysWhite(X)
                End If
            Next X

            ' Row position p reads numKeysWhite(28 + p); for example, Keys.D1 gives
            ' numKeysWhite(28). numKeysWhite therefore needs at least 36 entries.
            For X As Integer = 28 To 35
                If keycode = OctavaAtivaNum(X - 28) Then
                    Msg.NoteTest = numKeysWhite(X)
                End If
            Next X

            ' The rows do not overlap, so exactly one loop writes Msg.NoteTest, and that value is
            ' both kept there and returned.
            Return Msg.NoteTest
        Else : Return 0
        End If

    End Function
End Class
