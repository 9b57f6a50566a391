Imports System.Drawing.Text

Imports System.Data.OleDb
Imports System.Media


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RelevantNotesN always holds base key + (N - 1). Both handlers overwrite these shared fields
    ''' and recompute them before use.
    ''' </summary>
    Private RelevantNotes1, RelevantNotes2, RelevantNotes3, RelevantNotes4, RelevantNotes5,
    RelevantNotes6, RelevantNotes7, RelevantNotes8, RelevantNotes9, RelevantNotes10,
    RelevantNotes11, RelevantNotes12 As Integer

    ''' <summary>
    ''' Undoes the grey marking from lblChordsWithKey_KeyDown. It must use the same key offsets for
    ''' each NamedChords entry, or keys greyed there stay grey.
    ''' </summary>
    Private Sub lblChordscKey_MouseLeave_RestoreColores(sender As Object, e As EventArgs)
        ' A failing statement is skipped and the rest still run. A chord near the top end restores
        ' only the keys whose index exists.
        On Error Resume Next
        ' IndexOf returns -1 when sender is not one of the key labels. The offsets below are then
        ' counted from -1.
        Dim TeclaInf As Integer = Array.IndexOf(lblChordscKey, sender)
        ' The twelve fields hold the key under the pointer and the next eleven key indexes. Each
        ' chord entry below reads only the three or four of them that match its offsets, so the
        ' index arithmetic happens once here and not in every branch.
        RelevantNotes1 = TeclaInf
        RelevantNotes2 = TeclaInf + 1
        RelevantNotes3 = TeclaInf + 2
        RelevantNotes4 = TeclaInf + 3
        RelevantNotes5 = TeclaInf + 4
        RelevantNotes6 = TeclaInf + 5
        RelevantNotes7 = TeclaInf + 6
        RelevantNotes8 = TeclaInf + 7
        RelevantNotes9 = TeclaInf + 8
        RelevantNotes10 = TeclaInf + 9
        RelevantNotes11 = TeclaInf + 10
        ' With TeclaInf = 12 the fields run from 12 up to 23. With TeclaInf = -1 they run from -1
        ' up to 10, so a chord can still recolour real keys such as 3 and 6 even though the sender
        ' is no key label.
        RelevantNotes12 = TeclaInf + 11
        ' The restore must take the same branch the key press took. If VerifyChordsExist changes
        ' between the press and the pointer leaving, chord keys greyed by the press are not all
        ' restored. Restoring also counts from the label the pointer leaves, so it only undoes a
        ' press whose mapped base key is that same label.
        If VerifyChordsExist Then
            ' VerifyChordsExist is True here, so the first Case whose comparison is True runs.
            ' Order decides between duplicate names. If ChordsName matches none of entries 1 to
            ' 10, no key is restored.
            Select Case VerifyChordsExist
                ' Offsets 0, 4, 7. With TeclaInf = 12, keys 12, 16 and 19 are restored.
                Case ChordsName = NamedChords(1)
                    ' The colour comes from numKeysWhite and not from a stored previous colour.
                    ' Any index it does not list is painted black, including an index past the
                    ' last label, where the indexing then fails and On Error Resume Next moves on
                    ' to the next key.
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        lblChordscKey(RelevantNotes1).BackColor = Color.White
                    Else
                        ' Whatever colour the key had before, grey or any other, is replaced by
                        ' plain black here.
                        lblChordscKey(RelevantNotes1).BackColor = Color.Black
                    End If
                    ' RelevantNotes5 is offset 4. With TeclaInf = 12 this is key 16.
                    If numKeysWhite.Contains(RelevantNotes5) Then
                        lblChordscKey(RelevantNotes5).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes5).BackColor = Color.Black
                    End If
                    ' RelevantNotes8 is offset 7. With TeclaInf = 12 this is key 19, the top key
                    ' of entry 1.
                    If numKeysWhite.Contains(RelevantNotes8) Then
                        lblChordscKey(RelevantNotes8).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes8).BackColor = Color.Black
                    End If
                ' Offsets 0, 5, 8.
                Case ChordsName = NamedChords(2)
                    ' Entry 2 keeps offset 0 but uses offsets 5 and 8 for its other keys. With
                    ' TeclaInf = 0 it restores keys 0, 5 and 8.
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
                    ' RelevantNotes9 is offset 8. With TeclaInf = 0 this is key 8.
                    If numKeysWhite.Contains(RelevantNotes9) Then
                        lblChordscKey(RelevantNotes9).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes9).BackColor = Color.Black
                    End If
                ' Offsets 0, 4, 6.
                Case ChordsName = NamedChords(3)
                    ' With TeclaInf = 24, entry 3 restores keys 24, 28 and 30.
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
                    ' RelevantNotes7 is offset 6, the highest key of entry 3.
                    If numKeysWhite.Contains(RelevantNotes7) Then
                        lblChordscKey(RelevantNotes7).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes7).BackColor = Color.Black
                    End If
                ' Offsets 0, 4, 7, 9. Four-note entries restore a fourth key.
                Case ChordsName = NamedChords(4)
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
                    ' This fourth check is what separates entry 4 from entry 1. Leaving it out
                    ' would keep key 21 grey after a press on key 12.
                    If numKeysWhite.Contains(RelevantNotes10) Then
                        lblChordscKey(RelevantNotes10).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes10).BackColor = Color.Black
                    End If
                ' Offsets 0, 4, 7, 10.
                Case ChordsName = NamedChords(5)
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
                    ' Entry 5 differs from entry 4 only here, at offset 10 instead of 9. With
                    ' TeclaInf = 12 this is key 22.
                    If numKeysWhite.Contains(RelevantNotes11) Then
                        lblChordscKey(RelevantNotes11).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes11).BackColor = Color.Black
                    End If
                ' Offsets 0, 3, 7.
                Case ChordsName = NamedChords(6)
                    ' Entries 6 to 10 take their second key from RelevantNotes4, offset 3. With
                    ' TeclaInf = 12, entry 6 restores keys 12, 15 and 19.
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
                ' Offsets 0, 3, 8.
                Case ChordsName = NamedChords(7)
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
                    ' RelevantNotes9 is offset 8. With TeclaInf = 12, entry 7 restores keys 12, 15
                    ' and 20.
                    If numKeysWhite.Contains(RelevantNotes9) Then
                        lblChordscKey(RelevantNotes9).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes9).BackColor = Color.Black
                    End If
                ' Offsets 0, 3, 6.
                Case ChordsName = NamedChords(8)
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
                    ' RelevantNotes7 is offset 6. With TeclaInf = 12, entry 8 restores keys 12, 15
                    ' and 18.
                    If numKeysWhite.Contains(RelevantNotes7) Then
                        lblChordscKey(RelevantNotes7).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes7).BackColor = Color.Black
                    End If
                ' Offsets 0, 3, 7, 9.
                Case ChordsName = NamedChords(9)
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
                    ' With TeclaInf = 12, entry 9 restores its fourth key at 21, after keys 12, 15
                    ' and 19.
                    If numKeysWhite.Contains(RelevantNotes10) Then
                        lblChordscKey(RelevantNotes10).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes10).BackColor = Color.Black
                    End If
                ' Offsets 0, 3, 7, 10.
                Case ChordsName = NamedChords(10)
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
                    ' With TeclaInf = 12, entry 10 restores its fourth key at 22, after keys 12,
                    ' 15 and 19.
                    If numKeysWhite.Contains(RelevantNotes11) Then
                        lblChordscKey(RelevantNotes11).BackColor = Color.White
                    Else
                        lblChordscKey(RelevantNotes11).BackColor = Color.Black
                    End If
            End Select
        ElseIf Not VerifyChordsExist Then
            ' Single-note mode restores only the key the pointer left.
            If numKeysWhite.Contains(TeclaInf) Then
                ' When sender is not a key label, TeclaInf is -1. Either branch then indexes -1,
                ' and that statement fails and is skipped, so no key changes colour.
                lblChordscKey(TeclaInf).BackColor = Color.White
            Else
                ' In single-note mode too, a key not listed in numKeysWhite is treated as black.
                lblChordscKey(TeclaInf).BackColor = Color.Black
            End If
        End If
    End Sub

    ''' <summary>
    ''' Plays the key mapped from e.KeyCode, or the chord built on it. Chord keys are greyed and
    ''' written to the staff. The timer step at the end runs on every path.
    ''' </summary>
    Private Sub lblChordsWithKey_KeyDown(sender As Object, e As KeyEventArgs)
        ' A failing statement is skipped and the rest still run. A chord whose upper keys pass the
        ' last label still plays and greys the keys that exist.
        On Error Resume Next
        ' Applied before any note, so every note of this press uses Instrument2InMemory.
        ChangeInstrumentChords(Instrument2InMemory)
        ' This runs first on every press, before any branch. The position therefore also advances
        ' in single-note mode and when ChordsName matches no entry, even though nothing is written
        ' to the staff in either case.
        CoordenadaXInf = CoordenadaXInf + EspassamentoEntreNotas
        ' CByte accepts only 0 to 255. If the conversion fails, ChordPositionIndex keeps its initial
        ' 0 and the press is built on key 0.
        Dim ChordPositionIndex As Integer = CByte(KeyChords(e.KeyCode))
        ' RelevantNotes2, 3 and 12 are set but no chord below reads them.
        RelevantNotes1 = ChordPositionIndex
        ' Each press overwrites the shared fields. Whatever the MouseLeave handler last stored is
        ' replaced before any chord entry reads it.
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
        ' With ChordPositionIndex = 250, RelevantNotes7 and above reach 256 or more. CByte fails
        ' for them, so a PlayMusicalChords call using such a field is skipped while the lower
        ' notes still play.
        RelevantNotes12 = ChordPositionIndex + 11
        ' VerifyChordsExist is read once per press. It chooses between building a chord on the
        ' mapped key and playing that key alone.
        If VerifyChordsExist Then
            ' Same first-match rule as in the MouseLeave handler. If ChordsName matches none of
            ' entries 1 to 10, nothing is played, greyed or written.
            Select Case VerifyChordsExist
                Case ChordsName = NamedChords(1)
                    ' Each chord plays its notes, greys the same keys, then writes them to the
                    ' staff. With ChordPositionIndex = 12 this entry uses keys 12, 16 and 19.
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    ' Every note of a chord gets the same VolumeKey and Octave. The calls are
                    ' issued in ascending key order, starting from RelevantNotes1.
                    PlayMusicalChords(CByte(RelevantNotes5), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    ' Greying starts only after all the notes have been issued. An index past the
                    ' last label fails only its own line, so the rest of the chord still greys and
                    ' is written.
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    ' Three-note chords go to the ternary staff routine; four-note chords go to
                    ' the quaternary one.
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8)
                ' Offsets 0, 5, 8. These must match the MouseLeave handler.
                Case ChordsName = NamedChords(2)
                    ' With ChordPositionIndex = 0, entry 2 plays and greys keys 0, 5 and 8.
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes6), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes9), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes6).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    ' The staff routines receive the plain Integer indexes without CByte. A key
                    ' whose note failed to convert is still passed on to the staff.
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes6, RelevantNotes9)
                ' Offsets 0, 4, 6.
                Case ChordsName = NamedChords(3)
                    ' With ChordPositionIndex = 24, entry 3 uses keys 24, 28 and 30.
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes5), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes7), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes7)
                ' Offsets 0, 4, 7, 9. With ChordPositionIndex = 12, keys 12, 16, 19 and 21.
                Case ChordsName = NamedChords(4)
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes5), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    ' RelevantNotes10 is offset 9, the largest offset in entry 4. The chord
                    ' therefore reaches up to base + 9.
                    PlayMusicalChords(CByte(RelevantNotes10), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray
                    ' The four indexes go to the quaternary routine in the same ascending order
                    ' they were played.
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes10)
                ' Offsets 0, 4, 7, 10.
                Case ChordsName = NamedChords(5)
                    ' Entry 5 differs from entry 4 only in its fourth key, RelevantNotes11 at
                    ' offset 10. With ChordPositionIndex = 12 that is key 22 instead of 21.
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes5), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes11), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes11).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes11)
                ' Offsets 0, 3, 7.
                Case ChordsName = NamedChords(6)
                    ' Each of entries 6 to 10 matches the entry five places earlier except for its
                    ' second key, which is offset 3. With ChordPositionIndex = 12, entry 6 uses
                    ' keys 12, 15 and 19.
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8)
                ' Offsets 0, 3, 8.
                Case ChordsName = NamedChords(7)
                    ' With ChordPositionIndex = 12, entry 7 uses keys 12, 15 and 20.
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes9), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes9)
                ' Offsets 0, 3, 6.
                Case ChordsName = NamedChords(8)
                    ' With ChordPositionIndex = 12, entry 8 uses keys 12, 15 and 18, the narrowest
                    ' span of all the entries.
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes7), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes7)
                ' Offsets 0, 3, 7, 9.
                Case ChordsName = NamedChords(9)
                    ' With ChordPositionIndex = 12, entry 9 uses keys 12, 15, 19 and 21.
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes10), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray
                    ' Like the other four-note entries, entry 9 writes all four indexes through
                    ' the quaternary routine.
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8, RelevantNotes10)
                ' Offsets 0, 3, 7, 10.
                Case ChordsName = NamedChords(10)
                    ' With ChordPositionIndex = 248, entry 10 uses keys 248, 251, 255 and 258.
                    ' CByte fails for 258, so only three notes sound.
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes11), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes11).BackColor = Color.Gray
                    ' In the ChordPositionIndex = 248 case, 258 is still passed here, because
                    ' these arguments are not converted with CByte.
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8, RelevantNotes11)
            End Select
        ElseIf Not VerifyChordsExist Then
            ' A single note is neither greyed nor written to the staff.
            PlayMusicalChords(CByte(ChordPositionIndex), VolumeKey, Octave)
        End If
        ' Runs after every press: chord, single note, or an unmatched chord name.
        Memória.TimerTim1(sender, e)
    End Sub

End Class
