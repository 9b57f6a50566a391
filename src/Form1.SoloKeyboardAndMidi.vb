' Draws an on-screen piano keyboard, plays its keys as MIDI notes and times each press to name the
' nearest note figure. A second, parallel set of note-on, note-off and program-change methods
' serves chords, with its own message field and instrument field. CreateMusicalKeyBoard builds the
' key labels and wires them to the mouse handlers. MouseDown plays the note, sets
' TeclaSupIsClickid and starts the Teclas tick timer; MouseUp stops it and passes the tick count
' to PesquisarNota, whose result decides how lblChords(ndToques) is labelled and coloured. Every
' on and off method turns a key index into a MIDI note as index + 21 + 12 × octave, so a release
' must use the same index and Octave as its press to silence that note.
Imports System.Drawing.Drawing2D
Imports System.Net.NetworkInformation

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Releases whatever the chord key just lifted had sounded and restores the key colours on
    ''' lblChordscKey. The lifted key's root index comes from KeyChords, and ChordsName picks which
    ''' offsets above that root are switched off.
    ''' </summary>
    Private Sub lblChordsWithKey_KeyUp(sender As Object, e As KeyEventArgs)
        ' Any run-time error, such as a key missing from KeyChords or an index past the end of
        ' lblChordscKey, skips only the failing statement, and the handler carries on.
        On Error Resume Next
        ' CByte limits the root index to 0–255; with a larger value the conversion fails, and
        ' under Resume Next the index stays 0.
        Dim ChordPositionIndex As Integer = CByte(KeyChords(e.KeyCode))
        ' RelevantNotesN is the root plus N−1 key steps. One key step is one semitone, because the
        ' note formula adds 1 to the MIDI note per index. Example: root 40 gives RelevantNotes5 =
        ' 44 and RelevantNotes8 = 47.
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
        ' When no chord is defined, only the single root note is switched off and coloured back,
        ' and the handler returns before the chord cases.
        If VerifyChordsExist = True Then
        Else
            If VerifyChordsExist = False Then
                OffMusicalNoteChords(ChordPositionIndex, Octave)
                ' A key index listed in numKeysWhite goes back to white; every other index goes
                ' back to black.
                If numKeysWhite.Contains(ChordPositionIndex) Then
                    lblChordscKey(ChordPositionIndex).BackColor = Color.White
                Else
                    lblChordscKey(ChordPositionIndex).BackColor = Color.Black
                End If
            End If
            Exit Sub
        End If
        ' Each Case is a Boolean comparison matched against VerifyChordsExist, which is True here.
        ' So the first entry of NamedChords equal to ChordsName wins, and when none is equal, no
        ' note is switched off.
        Select Case VerifyChordsExist
            ' Offsets 0, 4, 7 from the root.
            Case ChordsName = NamedChords(1)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes5, Octave)
                OffMusicalNoteChords(RelevantNotes8, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes5) Then
                    lblChordscKey(RelevantNotes5).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes5).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes8) Then
                    lblChordscKey(RelevantNotes8).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes8).BackColor = Color.Black
                End If
            ' Offsets 0, 5, 8.
            Case ChordsName = NamedChords(2)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes6, Octave)
                OffMusicalNoteChords(RelevantNotes9, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes6) Then
                    lblChordscKey(RelevantNotes6).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes6).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes9) Then
                    lblChordscKey(RelevantNotes9).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes9).BackColor = Color.Black
                End If
            ' Offsets 0, 4, 6.
            Case ChordsName = NamedChords(3)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes5, Octave)
                OffMusicalNoteChords(RelevantNotes7, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes5) Then
                    lblChordscKey(RelevantNotes5).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes5).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes7) Then
                    lblChordscKey(RelevantNotes7).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes7).BackColor = Color.Black
                End If
            ' Offsets 0, 4, 7, 9: four notes, so four offs and four colour restores.
            Case ChordsName = NamedChords(4)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes5, Octave)
                OffMusicalNoteChords(RelevantNotes8, Octave)
                OffMusicalNoteChords(RelevantNotes10, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes5) Then
                    lblChordscKey(RelevantNotes5).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes5).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes8) Then
                    lblChordscKey(RelevantNotes8).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes8).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes10) Then
                    lblChordscKey(RelevantNotes10).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes10).BackColor = Color.Black
                End If
            ' Offsets 0, 4, 7, 10.
            Case ChordsName = NamedChords(5)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes5, Octave)
                OffMusicalNoteChords(RelevantNotes8, Octave)
                OffMusicalNoteChords(RelevantNotes11, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes5) Then
                    lblChordscKey(RelevantNotes5).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes5).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes8) Then
                    lblChordscKey(RelevantNotes8).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes8).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes11) Then
                    lblChordscKey(RelevantNotes11).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes11).BackColor = Color.Black
                End If
            ' Offsets 0, 3, 7: this case and the ones after it use 3 where the earlier cases use
            ' 4.
            Case ChordsName = NamedChords(6)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes4, Octave)
                OffMusicalNoteChords(RelevantNotes8, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes4) Then
                    lblChordscKey(RelevantNotes4).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes4).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes8) Then
                    lblChordscKey(RelevantNotes8).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes8).BackColor = Color.Black
                End If
            ' Offsets 0, 3, 8.
            Case ChordsName = NamedChords(7)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes4, Octave)
                OffMusicalNoteChords(RelevantNotes9, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes4) Then
                    lblChordscKey(RelevantNotes4).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes4).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes9) Then
                    lblChordscKey(RelevantNotes9).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes9).BackColor = Color.Black
                End If
            ' Offsets 0, 3, 6.
            Case ChordsName = NamedChords(8)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes4, Octave)
                OffMusicalNoteChords(RelevantNotes7, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes4) Then
                    lblChordscKey(RelevantNotes4).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes4).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes7) Then
                    lblChordscKey(RelevantNotes7).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes7).BackColor = Color.Black
                End If
            ' Offsets 0, 3, 7, 9.
            Case ChordsName = NamedChords(9)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes4, Octave)
                OffMusicalNoteChords(RelevantNotes8, Octave)
                OffMusicalNoteChords(RelevantNotes10, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes4) Then
                    lblChordscKey(RelevantNotes4).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes4).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes8) Then
                    lblChordscKey(RelevantNotes8).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes8).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes10) Then
                    lblChordscKey(RelevantNotes10).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes10).BackColor = Color.Black
                End If
            ' Offsets 0, 3, 7, 10.
            Case ChordsName = NamedChords(10)
                OffMusicalNoteChords(RelevantNotes1, Octave)
                OffMusicalNoteChords(RelevantNotes4, Octave)
                OffMusicalNoteChords(RelevantNotes8, Octave)
                OffMusicalNoteChords(RelevantNotes11, Octave)
                If numKeysWhite.Contains(RelevantNotes1) Then
                    lblChordscKey(RelevantNotes1).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes1).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes4) Then
                    lblChordscKey(RelevantNotes4).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes4).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes8) Then
                    lblChordscKey(RelevantNotes8).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes8).BackColor = Color.Black
                End If
                If numKeysWhite.Contains(RelevantNotes11) Then
                    lblChordscKey(RelevantNotes11).BackColor = Color.White
                Else : lblChordscKey(RelevantNotes11).BackColor = Color.Black
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Starts a chord note on the chord instrument and returns True when midiOutShortMsg reports
    ''' success, that is, when it returns 0.
    ''' </summary>
    Public Function PlayMusicalChords(ByVal NoteChords As Byte, ByVal Volume As Byte, ByVal bOct As Byte) As Boolean
        ' The program change goes out before every note, so a change to Instrument2InMemory
        ' applies from the next chord note on.
        ChangeInstrumentChords(Instrument2InMemory)
        ' The sum is stored back into a Byte. Example: index 5 in octave 3 gives 5 + 21 + 36 = 62.
        ' Results above 127 fall outside the MIDI data-byte range.
        NoteChords = NoteChords + (21 + 12 * bOct)
        ' Packs a MIDI short message: the KeyOn status in the low byte, the note times 0x100 in
        ' the second byte, the volume times 0x10000 in the third. Example: volume 100, note 62
        ' gives 6553600 + 15872 + KeyOn.
        intMsgChords = Volume * Convert.ToInt32("10000", 16) + NoteChords * Convert.ToInt32("100", 16) + NativeMethodsIII.KeyOn
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsgChords) = 0
    End Function

    Public Function OffMusicalNoteChords(ByVal NoteChords As Integer, ByVal bOct As Integer) As Boolean
        NoteChords = NoteChords + (21 + 12 * bOct)
        ' Note-off with no velocity term, so the third byte is 0. It must get the same index and
        ' octave as the matching PlayMusicalChords call.
        intMsgChords = NoteChords * Convert.ToInt32("100", 16) + NativeMethodsIII.KeyOff
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsgChords) = 0
    End Function

    Public Function ChangeInstrumentChords(ByVal Instrument2InMemory As Integer) As Boolean
        ' Program change: the instrument number sits in the second byte, under the
        ' InstrumentsChords status. The parameter hides the form's field of the same name, so the
        ' value passed in is the one sent.
        intMsgChords = Instrument2InMemory * Convert.ToInt32("100", 16) + NativeMethodsIII.InstrumentsChords
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsgChords) = 0
    End Function

    ''' <summary>
    ''' Creates one Label per key, lays the white keys side by side and places the black keys over
    ''' their edges, then wires the four mouse handlers. Index 0 of lblMuscKey is never filled.
    ''' </summary>
    Private Sub CreateMusicalKeyBoard()
        Dim SizeDoKeyWhite As New Point(22, 80)
        Dim SizeDoKeyBlack As New Point(12, 50)
        Dim LocCKey As New Point(30, 300)
        Dim LocBKey As New Point(25, 300)
        Dim ContadorDeX As Integer

        ' The handlers find a key by its position in lblMuscKey, so each label's index is its key
        ' index and the note it plays.
        For i As Integer = 1 To lblMuscKey.Count - 1
            lblMuscKey(i) = New Label
            With lblMuscKey(i)
                .BorderStyle = BorderStyle.FixedSingle
                If numKeysWhite.Contains(i) Then
                    .Size = New Size(SizeDoKeyWhite)
                    .BackColor = Color.White
                    ' White keys sit at y = 600. The step of 21 is one less than the width of 22,
                    ' so neighbouring white keys share a one-pixel border: the first at x = 30,
                    ' the second at x = 51.
                    .Location = New Point(LocCKey.X + ContadorDeX, LocCKey.Y + 300)
                    ContadorDeX = ContadorDeX + 21
                    .SendToBack()
                End If
                If numKeysBlack.Contains(i) Then
                    .BackColor = Color.Black
                    .Size = New Size(SizeDoKeyBlack)
                    ' ContadorDeX has already moved past the white key to the left. LocBKey.X is 5
                    ' less than LocCKey.X, so the black key starts 5 pixels before the next white key
                    ' and straddles the boundary.
                    .Location = New Point(LocBKey.X + ContadorDeX, LocBKey.Y + 300)
                End If
                ' Black keys are brought to the front after being added, so they draw over the
                ' white keys they overlap and receive the clicks there.
                Me.Controls.Add(lblMuscKey(i))
                If numKeysBlack.Contains(i) Then lblMuscKey(i).BringToFront()
                ' All keys share the same handlers; each event tells the keys apart by the sender.
                AddHandler .MouseDown, AddressOf lblMuscKey_MouseDown
                AddHandler .MouseUp, AddressOf lblMuscKey_MouseUp
                AddHandler .MouseMove, AddressOf lblMuscKey_MouseMove
                AddHandler .MouseLeave, AddressOf lblMuscKey_MouseLeave
            End With
        Next
    End Sub

    ''' <summary>
    ''' Plays the pressed key and starts timing the press. lblMuscKey_MouseUp reads the timing.
    ''' </summary>
    Private Sub lblMuscKey_MouseDown(sender As Object, e As MouseEventArgs)
        ChangeInstrument(Instrument1InMemory)
        Dim indexKey As Integer = Array.IndexOf(lblMuscKey, sender)
        ' A running Memória.Tim1 is stopped before the live note plays.
        If Memória.Tim1.Enabled Then Memória.Tim1.Stop()
        If numKeysWhite.Contains(indexKey) Then
            lblMuscKey(indexKey).BackColor = Color.Gray
            DesignaTeclas = "nCS"
        End If

        If numKeysBlack.Contains(indexKey) Then
            lblMuscKey(indexKey).BackColor = Color.Gray
            ' The two conditions reduce to Acidentes not being "Bemóis": any other value, an unset
            ' one included, labels black keys "_CS", and only "Bemóis" gives "bCS".
            If Acidentes = "Sustenidos" Or Acidentes <> "Bemóis" Then DesignaTeclas = "_CS"
            If Acidentes = "Bemóis" Then DesignaTeclas = "bCS"
        End If
        DesignaçãoDaNotaPianoSup(indexKey)
        PlayMusicalNote(indexKey, VolumeKey, Octave)
        ' Stays True until MouseUp. lblMuscKey_MouseMove slides between keys only while it is set.
        TeclaSupIsClickid = True
        ' The tick counter is zeroed before the timer starts, so the count read on release is the
        ' length of this press alone.
        Teclas.TicksCount = 0
        lblChords(ndToques).Text = ""
        Teclas.TeclasMouseDown.Start()
    End Sub

    ''' <summary>
    ''' Ends the press: it measures the press, names its figure, silences the note, and writes the
    ''' result into lblChords(ndToques).
    ''' </summary>
    Private Sub lblMuscKey_MouseUp(sender As Object, e As MouseEventArgs)
        Dim indexKey As Integer = Array.IndexOf(lblMuscKey, sender)
        Teclas.TeclasMouseDown.Stop()
        ' The timer is stopped first so the count cannot grow between reading and use.
        DuraçãoDoImpulso = Teclas.TicksCount
        ' Sets DesvioTemporal, Marcar and Indíce, which the rest of this handler reads.
        PesquisarNota(DuraçãoDoImpulso)
        If numKeysWhite.Contains(indexKey) Then
            lblMuscKey(indexKey).BackColor = Color.White
        ElseIf numKeysBlack.Contains(indexKey) Then
            lblMuscKey(indexKey).BackColor = Color.Black
        Else : lblMuscKey(indexKey).BackColor = Color.Black
        End If
        TeclaSupIsClickid = False
        ' Uses the current Octave. If Octave changed while the key was held, the note sent here
        ' differs from the one started.
        OffMusicalNote(indexKey, Octave)
        ' Marcar is False exactly when the ratio lies outside the open range 0.6–1.5. A ratio of
        ' exactly 0.6 or 1.5 still shows "Nota ???" but is not grayed.
        If Marcar = False Then
            lblChords(ndToques).Text = "Nota ???..I: " & DuraçãoDoImpulso & " D: " & Math.Round(DesvioTemporal, 2)
            If DesvioTemporal > 1.5 Or DesvioTemporal < 0.6 Then
                lblChords(ndToques).BackColor = Color.Gray
            End If
        Else
            ' Indíce is one-based, so Indíce − 1 indexes the names. Mid from 8 drops the first
            ' seven characters of the name.
            lblChords(ndToques).Text = Mid(IconsTeclasCodeNames(Indíce - 1), 8) & " I: " & DuraçãoDoImpulso & " D: " & Math.Round(DesvioTemporal, 2)
            ' Only recognised notes move CoordenadaXSup on by EspassamentoEntreNotas; an
            ' unrecognised press leaves the position unchanged.
            CoordenadaXSup = CoordenadaXSup + EspassamentoEntreNotas
            ObtençãoCoordenadaYSup(NotaSolo, CoordenadaXSup)
            If DesvioTemporal < 1.5 And DesvioTemporal > 0.6 Then
                lblChords(ndToques).BackColor = Color.Green
            End If
        End If
    End Sub

    ''' <summary>
    ''' Names the figure whose length is nearest the press. The marks of module Teclas fall at 128
    ''' times a power of two: 128 for the quartifusa, the last of IconsTeclasCollection, up to 16384
    ''' for the semibreve, its first. DesvioTemporal is the press over the figure's length, and a
    ''' figure is recognised only within 0.6 to 1.5 of it.
    ''' </summary>
    Private Sub PesquisarNota(ByVal Duração As Integer)
        ' Figura counts doublings above the shortest mark of 128 ticks.
        Dim Figura As Integer = 0
        ' The nearest mark on a doubling scale: the boundary between two marks is their geometric mean.
        Do While Figura < IconsTeclasCollection.Count - 1 AndAlso Duração > 128 * 2 ^ Figura * Math.Sqrt(2)
            ' The loop stops at the last figure, so a press longer than the longest mark still
            ' gets that figure, and its ratio can pass 1.5.
            Figura += 1
        Loop
        ' Example: a press of 500 passes 181 and 362 but not 724, so Figura = 2, the mark is 512
        ' and the ratio is about 0.98. A press of 60 stays at Figura 0 with a ratio of about 0.47.
        DesvioTemporal = Duração / (128 * 2 ^ Figura)
        Marcar = DesvioTemporal > 0.6 And DesvioTemporal < 1.5
        ' Figura 0 gives Indíce = Count, the last figure counted from one. Each further doubling
        ' moves one figure toward the front.
        Indíce = IconsTeclasCollection.Count - Figura
    End Sub

    ''' <summary>
    ''' While a key is held, this detects the pointer leaving it sideways and re-presses under the
    ''' pointer.
    ''' </summary>
    Private Sub lblMuscKey_MouseMove(sender As Object, e As MouseEventArgs)
        Dim indexKey As Integer = Array.IndexOf(lblMuscKey, sender)
        ' The keys are direct children of the form, so the pointer's form-client coordinates
        ' compare directly with each key's Left and Width.
        Dim p As Point = Me.PointToClient(Cursor.Position)
        Dim CoordenadaX As Integer = p.X
        Dim CoordenadaY As Integer = p.Y
        Me.Cursor = Cursors.Hand
        ' Sliding only happens while a key is held and the pointer is inside x 50–780 and within the
        ' keyboard's height, which moves with the form's scroll like the keys' Left.
        If (CoordenadaY > lblMuscKey(1).Top And CoordenadaY < lblMuscKey(1).Bottom) And TeclaSupIsClickid = True Then
            If (CoordenadaX > 50 And CoordenadaX < 780) Then
                ' The pressed label keeps receiving MouseMove while the button is down, so
                ' indexKey stays the key first pressed. The test asks whether the pointer is now
                ' outside that key's horizontal span.
                If CoordenadaX < lblMuscKey(indexKey).Left Or CoordenadaX > lblMuscKey(indexKey).Left + lblMuscKey(indexKey).Width Then
                    ' The release is sent before the new press.
                    MouseEventsIII.EventoUpIII()
                    MouseEventsIII.EventoDownIII()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the key's resting colour and the default cursor when the pointer leaves the key.
    ''' </summary>
    Private Sub lblMuscKey_MouseLeave(sender As Object, e As EventArgs)
        Dim indexKey As Integer = Array.IndexOf(lblMuscKey, sender)
        If numKeysWhite.Contains(indexKey) Then
            lblMuscKey(indexKey).BackColor = Color.White
        Else
            lblMuscKey(indexKey).BackColor = Color.Black
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Solo counterpart of PlayMusicalChords: Instrument1InMemory and intMsg instead of the chord
    ''' fields.
    ''' </summary>
    Public Function PlayMusicalNote(ByVal Note As Byte, ByVal Volume As Byte, ByVal bOct As Byte) As Boolean
        ChangeInstrument(Instrument1InMemory)
        ' Example: key index 40 in octave 0 gives MIDI note 61. The sum must fit a Byte, and MIDI
        ' accepts 0–127.
        Note = Note + (21 + 12 * bOct)
        ' The same byte layout as the chord note-on: status low, note second, volume third.
        intMsg = Volume * Convert.ToInt32("10000", 16) + Note * Convert.ToInt32("100", 16) + NativeMethodsIII.KeyOn
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsg) = 0
    End Function

    Public Function OffMusicalNote(ByVal Note As Integer, ByVal bOct As Integer) As Boolean
        Note = Note + (21 + 12 * bOct)
        ' Velocity byte left at 0. Index and octave must match the PlayMusicalNote call that
        ' started the note.
        intMsg = Note * Convert.ToInt32("100", 16) + NativeMethodsIII.KeyOff
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsg) = 0
    End Function

    Public Function ChangeInstrument(ByVal instCode As Integer) As Boolean
        ' Program change for the solo keyboard, under the Instruments status rather than
        ' InstrumentsChords.
        intMsg = instCode * Convert.ToInt32("100", 16) + NativeMethodsIII.Instruments
        Return NativeMethodsIII.midiOutShortMsg(hMidiOut, intMsg) = 0
    End Function

    ''' <summary>
    ''' Maps a computer-key code to a piano key index by position in numKeysWhite or numKeysBlack,
    ''' stores it in Msg.NoteTest and returns it. Unmapped codes return 0 and leave Msg.NoteTest
    ''' unchanged.
    ''' </summary>
    Public Function Key(ByVal keycode As Integer) As Integer
        Dim KeysMusc As Keys() = {Keys.W, Keys.E, Keys.T, Keys.Y, Keys.U}
        Dim KeysNotes As Keys() = {Keys.A, Keys.S, Keys.D, Keys.F, Keys.G, Keys.H, Keys.J, Keys.K}
        Dim KeysNumBass As Keys() = {Keys.Z, Keys.X, Keys.C, Keys.V, Keys.B, Keys.N, Keys.M, Keys.Oemcomma}
        Dim KeysNumUp As Keys() = {Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8}
        ' The four key lists share no entries, so at most one loop below finds a match.
        If KeysMusc.Contains(CType(keycode, Keys)) Or KeysNotes.Contains(CType(keycode, Keys)) Or KeysNumBass.Contains(CType(keycode, Keys)) Or KeysNumUp.Contains(CType(keycode, Keys)) Then
            ' W, E, T, Y and U take entries 10–14 of numKeysBlack. Example: T is the third, so it
            ' returns numKeysBlack(12).
            For i As Integer = 10 To 14
                If keycode = KeysMusc(i - 10) Then
                    Msg.NoteTest = numKeysBlack(i)
                End If
            Next
            ' A through K take entries 14–21 of numKeysWhite. Example: S returns numKeysWhite(15).
            For i As Integer = 14 To 21
                If keycode = KeysNotes(i - 14) Then
                    Msg.NoteTest = numKeysWhite(i)
                End If
            Next
            ' The bottom row, Z through the comma key, takes the first eight white keys,
            ' numKeysWhite(0) to numKeysWhite(7).
            For i As Integer = 0 To 7
                If keycode = KeysNumBass(i) Then
                    Msg.NoteTest = numKeysWhite(i)
                End If
            Next
            ' The digit keys 1–8 take entries 28–35 of numKeysWhite. Example: 1 returns
            ' numKeysWhite(28).
            For i As Integer = 28 To 35
                If keycode = KeysNumUp(i - 28) Then
                    Msg.NoteTest = numKeysWhite(i)
                End If
            Next
            Return Msg.NoteTest
        End If
        Return 0
    End Function

End Class
