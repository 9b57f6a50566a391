' Handles the on-screen chord keyboard. A key press maps a keyboard key to a position in the
' lblChordscKey label array. It then plays either that single note or the notes of the chord named
' by ChordsName, paints that chord's labels gray, passes the notes to a three- or four-note staff
' routine and calls Memória.TimerTim1. When the mouse leaves a label, the chord rooted at that
' label is repainted white or black according to numKeysWhite. Both handlers share the
' RelevantNotes1 to RelevantNotes12 fields and choose notes by matching ChordsName against
' NamedChords(1) to NamedChords(10), so both Select blocks must list the same offsets for every
' gray key to be restored.
Partial Public Class SongWriterIII
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Repaints the keys of the chord rooted at the label the mouse is leaving, which undoes the
    ''' gray set by lblChordsWithKey_KeyDown when that label is the chord's root. Only BackColor is
    ''' changed here; nothing is played or placed on the staff.
    ''' </summary>
    Private Sub lblChordscKey_MouseLeave_RestoreColores(ByVal sender As Object, ByVal e As EventArgs)
        ' Any runtime error is skipped and execution resumes at the next statement. This covers a
        ' chord note index past the last label, or a -1 root from IndexOf, so the other keys of
        ' the chord are still repainted.
        On Error Resume Next
        ' Array.IndexOf gives the sender's slot in lblChordscKey, or -1 when the sender is not one
        ' of its labels.
        Dim ChordPositionIndex As Integer = Array.IndexOf(lblChordscKey, sender)
        ' RelevantNotesN is the root position plus N-1. For a root at index 12, RelevantNotes5 is
        ' 16 and RelevantNotes8 is 19.
        RelevantNotes1 = (ChordPositionIndex)
        RelevantNotes2 = (ChordPositionIndex) + 1
        RelevantNotes3 = (ChordPositionIndex) + 2
        RelevantNotes4 = (ChordPositionIndex) + 3
        RelevantNotes5 = (ChordPositionIndex) + 4
        RelevantNotes6 = (ChordPositionIndex) + 5
        RelevantNotes7 = (ChordPositionIndex) + 6
        RelevantNotes8 = (ChordPositionIndex) + 7
        RelevantNotes9 = (ChordPositionIndex) + 8
        RelevantNotes10 = (ChordPositionIndex) + 9
        RelevantNotes11 = (ChordPositionIndex) + 10
        RelevantNotes12 = (ChordPositionIndex) + 11
        ' The named-chord branch repaints every note of the selected chord; the other branch
        ' repaints only the hovered label.
        If VerifyChordsExist = True Then
            ' Inside this branch VerifyChordsExist equals True, so each Case compares the Boolean
            ' result of ChordsName = NamedChords(n) with True and the first matching entry is
            ' applied. If no entry matches, no label changes color.
            Select Case VerifyChordsExist
                ' Offsets 0, 4 and 7 from the root, the same keys grayed for NamedChords(1) on key
                ' press.
                Case ChordsName = NamedChords(1) 'Major
                    ' Every note follows one rule: white if its index is listed in numKeysWhite,
                    ' black otherwise, which returns the key to its resting color.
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

                ' Offsets 0, 5 and 8, so a root at 2 repaints labels 2, 7 and 10.
                Case ChordsName = NamedChords(2) 'Menor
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

                ' Offsets 0, 4 and 6.
                Case ChordsName = NamedChords(3) 'Diminuto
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

                ' Four notes at offsets 0, 4, 7 and 9.
                Case ChordsName = NamedChords(4) 'Maior com 7ª Maior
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

                ' Offsets 0, 4, 7 and 10; this differs from NamedChords(4) only in its fourth key.
                Case ChordsName = NamedChords(5) 'Maior com 7ª Menor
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


                ' Offsets 0, 3 and 7.
                Case ChordsName = NamedChords(6) 'Maior com 6ª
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

                ' Offsets 0, 3 and 8.
                Case ChordsName = NamedChords(7) 'Menor com 5ª Dim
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

                ' Offsets 0, 3 and 6.
                Case ChordsName = NamedChords(8) 'Menor com 5ª Dim e 6ª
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

                ' Offsets 0, 3, 7 and 9.
                Case ChordsName = NamedChords(9) 'Menor com 5ª Dim e 7ª Menor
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

                ' Offsets 0, 3, 7 and 10.
                Case ChordsName = NamedChords(10) 'Menor com 5ª aumentada e 7ª Menor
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
            ' Only the hovered label is restored here, because the key press path for this case
            ' plays a note without graying any label.
            If numKeysWhite.Contains(ChordPositionIndex) Then
                lblChordscKey(ChordPositionIndex).BackColor = Color.White
            Else
                lblChordscKey(ChordPositionIndex).BackColor = Color.Black
            End If
        End If
    End Sub

    ''' <summary>
    ''' Plays the chord or single note bound to the pressed key, marks its labels gray, places it on
    ''' the staff and then hands the event to Memória.TimerTim1. ChordsName, VolumeKey and Octave
    ''' are read as they stand at the moment of the key press.
    ''' </summary>
    Private Sub lblChordsWithKey_KeyDown(sender As Object, e As KeyEventArgs)
        ' Errors are skipped, such as an unmapped key or a note index beyond the label array. The
        ' remaining notes of the chord are still played, painted and placed.
        On Error Resume Next
        ' Runs on every key press with the Instrument2InMemory value, before any note is played.
        ChangeInstrumentChords(Instrument2InMemory)
        ' CoordenadaXInf grows by EspassamentoEntreNotas on every key press, for chords and single
        ' notes alike, before any staff routine is called.
        CoordenadaXInf += EspassamentoEntreNotas
        ' KeyChords maps the key code to a label position, and CByte limits it to 0 to 255. If the
        ' lookup or the conversion raises an error, the assignment is skipped and the index keeps
        ' its default of 0.
        Dim ChordPositionIndex As Integer = CByte(KeyChords(e.KeyCode))
        ' Uses the same root-plus-offset layout as the MouseLeave handler. A key mapped to 24
        ' gives RelevantNotes1 24, RelevantNotes5 28 and RelevantNotes8 31.
        RelevantNotes1 = (ChordPositionIndex)
        RelevantNotes2 = (ChordPositionIndex) + 1
        RelevantNotes3 = (ChordPositionIndex) + 2
        RelevantNotes4 = (ChordPositionIndex) + 3
        RelevantNotes5 = (ChordPositionIndex) + 4
        RelevantNotes6 = (ChordPositionIndex) + 5
        RelevantNotes7 = (ChordPositionIndex) + 6
        RelevantNotes8 = (ChordPositionIndex) + 7
        RelevantNotes9 = (ChordPositionIndex) + 8
        RelevantNotes10 = (ChordPositionIndex) + 9
        RelevantNotes11 = (ChordPositionIndex) + 10
        RelevantNotes12 = (ChordPositionIndex) + 11
        If VerifyChordsExist = True Then 'Se Acorde Nomeado Seleccionado
            ' The Case lines test ChordsName against NamedChords as in the MouseLeave handler, so
            ' a name with no match plays nothing in this branch.
            Select Case VerifyChordsExist
                ' Offsets 0, 4 and 7. For root 24 the notes 24, 28 and 31 are played, grayed and
                ' placed.
                Case ChordsName = NamedChords(1) 'Major
                    ' Each note is sent to PlayMusicalChords separately with the same volume and
                    ' octave.
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)

                    ' The gray stays until the MouseLeave handler repaints a chord rooted at this
                    ' same position.
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray

                    ' Three-note chords go to AfixaçãoEmPautaAcordesTernáriosEmBloco with the
                    ' notes in ascending order, root first.
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8)

                ' Offsets 0, 5 and 8, the same set the MouseLeave handler restores for
                ' NamedChords(2).
                Case ChordsName = NamedChords(2) 'Menor
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes6, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes9, VolumeKey, Octave)

                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes6).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray

                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes6, RelevantNotes9)

                ' Offsets 0, 4 and 6.
                Case ChordsName = NamedChords(3) 'Diminuto
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes7, VolumeKey, Octave)

                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray

                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes7)

                ' Four-note chord at offsets 0, 4, 7 and 9.
                Case ChordsName = NamedChords(4) 'Maior com 7ª Maior
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes10, VolumeKey, Octave)

                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray

                    ' Four-note chords use AfixaçãoEmPautaAcordesQuaternáriosEmBloco, again with
                    ' the notes in ascending order.
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes10)

                ' Offsets 0, 4, 7 and 10.
                Case ChordsName = NamedChords(5) 'Maior com 7ª Menor
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes11, VolumeKey, Octave)

                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes11).BackColor = Color.Gray

                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes11)

                ' Offsets 0, 3 and 7.
                Case ChordsName = NamedChords(6) 'Maior com 6ª
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)

                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray

                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8)

                ' Offsets 0, 3 and 8.
                Case ChordsName = NamedChords(7) 'Menor com 5ª Dim
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes9, VolumeKey, Octave)

                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray

                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes9)

                ' Offsets 0, 3 and 6.
                Case ChordsName = NamedChords(8) 'Menor com 5ª Dim e 6ª
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes7, VolumeKey, Octave)

                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray

                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes7)

                ' Offsets 0, 3, 7 and 9.
                Case ChordsName = NamedChords(9) 'Menor com 5ª Dim e 7ª Menor
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes10, VolumeKey, Octave)

                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray

                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8, RelevantNotes10)

                ' Offsets 0, 3, 7 and 10.
                Case ChordsName = NamedChords(10) 'Menor com 5ª aumentada e 7ª Menor
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes11, VolumeKey, Octave)

                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes11).BackColor = Color.Gray

                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8, RelevantNotes11)
            End Select

        ElseIf VerifyChordsExist = False Then
            ' With no named chord selected, only the mapped note is played; no label is grayed and
            ' no staff routine is called from here.
            PlayMusicalChords(ChordPositionIndex, VolumeKey, Octave)
        End If
        ' Called after either branch, including when no NamedChords entry matched, with the
        ' original sender and key event.
        Memória.TimerTim1(sender, e)
    End Sub

End Class
