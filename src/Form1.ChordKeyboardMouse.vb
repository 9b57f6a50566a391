' Handles mouse release, drag and leave events on the chord keyboard labels held in lblChordscKey.
' On release, the pressed label's index becomes the root, and the twelve indices from it upward
' are stored in RelevantNotes1 to RelevantNotes12. When VerifyChordsExist is set, ChordsName picks
' which of those keys are silenced through OffMusicalNote and repainted to their resting color
' from numKeysWhite; otherwise only the pressed key is silenced through OffMusicalNoteChords.
' While TeclaInfIsClickid is set, dragging out of the current key raises a release and then a
' press through MouseEventsIII, and MouseUp clears that flag at the end. Mouse leave passes color
' restoration to a separate routine and resets the cursor.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Chords"


#End Region

#Region "lblChordscKey - Mouse..."

    ''' <summary>
    ''' Silences whatever the released key was sounding, either a single key or a chord built on it,
    ''' and restores the colors of those keys. It ends by clearing the drag flag read by
    ''' lblChordscKey_MouseMove.
    ''' </summary>
    Private Sub lblChordscKey_MouseUp(sender As Object, e As MouseEventArgs)
        ' Any runtime error is skipped and execution carries on with the next statement. For
        ' example, an index from TeclaInf plus an offset that runs past the last label would be
        ' skipped this way. As a result the flag reset at the end is still reached.
        On Error Resume Next

        ' The position of the sender inside lblChordscKey is the root key that every chord offset
        ' below is added to.
        Dim TeclaInf As Integer = Array.IndexOf(lblChordscKey, sender)

        ' These are not locals, so the values stay set after the handler returns. They hold the
        ' root plus offsets 0 to 11. For example, releasing key 5 stores 5 through 16.
        RelevantNotes1 = TeclaInf
        RelevantNotes2 = (TeclaInf + 1)
        RelevantNotes3 = (TeclaInf + 2)
        RelevantNotes4 = (TeclaInf + 3)
        RelevantNotes5 = (TeclaInf + 4)
        RelevantNotes6 = (TeclaInf + 5)
        RelevantNotes7 = (TeclaInf + 6)
        RelevantNotes8 = (TeclaInf + 7)
        RelevantNotes9 = (TeclaInf + 8)
        RelevantNotes10 = (TeclaInf + 9)
        RelevantNotes11 = (TeclaInf + 10)
        RelevantNotes12 = (TeclaInf + 11)

        ' Select Case on a Boolean compares VerifyChordsExist (True in this branch) with each Case
        ' expression in turn and runs only the first one that is True. If ChordsName matches none
        ' of NamedChords(1) to NamedChords(10), nothing is silenced or repainted.
        If VerifyChordsExist Then
            ' Select Case
            Select Case VerifyChordsExist
                ' Major uses offsets 0, +4 and +7. With root 2 the keys 2, 6 and 9 are released.
                Case ChordsName = NamedChords(1) ' Major
                    ' Every note of the chord is turned off in the same Octave, before any
                    ' repainting.
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes5, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)

                    ' Each key goes back to white if its index is in numKeysWhite and to black
                    ' otherwise. This pattern repeats for every note of every chord below.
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

                ' Uses offsets 0, +5 and +8. With root 2 the keys are 2, 7 and 10.
                Case ChordsName = NamedChords(2) ' Sus4 #5
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes6, Octave)
                    OffMusicalNote(RelevantNotes9, Octave)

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

                ' Uses offsets 0, +4 and +6. With root 2 the keys are 2, 6 and 8.
                Case ChordsName = NamedChords(3) ' Major b5
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes5, Octave)
                    OffMusicalNote(RelevantNotes7, Octave)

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

                ' Four keys are used here, at offsets 0, +4, +7 and +9. With root 2 the keys are
                ' 2, 6, 9 and 11.
                Case ChordsName = NamedChords(4) ' Major 6
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes5, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    OffMusicalNote(RelevantNotes10, Octave)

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


                ' Uses offsets 0, +4, +7 and +10. With root 2 the keys are 2, 6, 9 and 12.
                Case ChordsName = NamedChords(5) ' Dominant 7
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes5, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    OffMusicalNote(RelevantNotes11, Octave)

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

                ' Uses offsets 0, +3 and +7. With root 2 the keys are 2, 5 and 9.
                Case ChordsName = NamedChords(6) ' Minor
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)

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

                ' Uses offsets 0, +3 and +8. With root 2 the keys are 2, 5 and 10.
                Case ChordsName = NamedChords(7) ' Minor #5
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes9, Octave)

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

                ' Uses offsets 0, +3 and +6. With root 2 the keys are 2, 5 and 8.
                Case ChordsName = NamedChords(8) ' Diminished
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes7, Octave)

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

                ' Uses offsets 0, +3, +7 and +9. With root 2 the keys are 2, 5, 9 and 11.
                Case ChordsName = NamedChords(9) ' Minor 6
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    OffMusicalNote(RelevantNotes10, Octave)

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

                ' Uses offsets 0, +3, +7 and +10. With root 2 the keys are 2, 5, 9 and 12.
                Case ChordsName = NamedChords(10) ' Minor 7
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes4, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)
                    OffMusicalNote(RelevantNotes11, Octave)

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

        Else
            If Not VerifyChordsExist Then
                ' In single-key mode only the released key is turned off, through
                ' OffMusicalNoteChords rather than OffMusicalNote.
                OffMusicalNoteChords(TeclaInf, Octave)
                ' The released key gets the same white-or-black restoration used for chord notes.
                If numKeysWhite.Contains(TeclaInf) Then
                    lblChordscKey(TeclaInf).BackColor = Color.White
                Else
                    lblChordscKey(TeclaInf).BackColor = Color.Black
                End If
            End If
        End If

        ' Clearing the flag stops lblChordscKey_MouseMove from raising further release and press
        ' pairs until the flag is set again.
        TeclaInfIsClickid = False

    End Sub

    ''' <summary>
    ''' Lets a held key slide to a neighbour. When the cursor leaves the horizontal span of the
    ''' sender key while the flag is set, a release and a new press are raised.
    ''' </summary>
    Private Sub lblChordscKey_MouseMove(sender As Object, e As MouseEventArgs)

        Dim TeclaInf As Integer = Array.IndexOf(lblChordscKey, sender)
        ' Cursor.Position is in screen coordinates. PointToClient turns it into this form's client
        ' coordinates, which are then compared with the labels' Top, Bottom and Left.
        Dim Posizionatore As Point = PointToClient(Cursor.Position)
        Dim PosX As Integer = Posizionatore.X
        Dim PosY As Integer = Posizionatore.Y

        ' The hand cursor is set on every move over a key and is reset to the default in
        ' lblChordscKey_MouseLeave.
        Me.Cursor = Cursors.Hand

        ' Dragging only counts while a key is held and the cursor is within the keyboard's height.
        ' And evaluates every operand, so the bounds are always computed.
        If PosY > lblChordscKey(1).Top And PosY < lblChordscKey(1).Bottom And TeclaInfIsClickid Then
            ' Outside these fixed client X limits no retrigger happens, even while a key is held.
            If PosX > 30 And PosX < 780 Then
                ' Movement inside the sender key's own span, from Left to Left plus Width, does
                ' nothing. Only crossing either edge triggers the switch.
                If PosX < lblChordscKey(TeclaInf).Left Or PosX > (lblChordscKey(TeclaInf).Left + lblChordscKey(TeclaInf).Width) Then
                    ' The release is raised before the press, mirroring lifting one key and
                    ' pressing the next.
                    MouseEventsIII.EventoUpIII()
                    MouseEventsIII.EventoDownIII()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs when the cursor leaves a key. Undoes the visual changes made while the cursor was over
    ''' it.
    ''' </summary>
    Private Sub lblChordscKey_MouseLeave(sender As Object, e As EventArgs)
        ' Color restoration is handed to a separate routine, which gets the same sender and
        ' arguments.
        lblChordscKey_MouseLeave_RestoreColores(sender, e)
        ' Undoes the hand cursor set in lblChordscKey_MouseMove.
        Me.Cursor = Cursors.Default
    End Sub

#End Region
End Class
