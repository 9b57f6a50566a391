Partial Public Class SongWriterIII
    Inherits Form

#Region "Design_Organic_Keyboard"

#Region "lblChordscKeys_"

    'oO acordes 'Variável - Números selecionados conjuntamente

    'oO DrawString

    ''' <summary>
    ''' Plays the pressed key alone, or a chord built upward from it when VerifyChordsExist is True,
    ''' and grays the keys involved.
    ''' </summary>
    Private Sub lblChordscKey_MouseDown(sender As Object, e As MouseEventArgs)
        ' A failing statement is skipped and the handler carries on, so a chord note past the last
        ' key loses only its own colour change and TeclaInfIsClickid is still set.
        On Error Resume Next

        ' Runs on every mouse press before any note starts, the same order the key-press handler
        ' uses. Instrument2InMemory is therefore applied ahead of every PlayMusicalChords call
        ' below, in chord mode and single-note mode alike.
        ChangeInstrumentChords(Instrument2InMemory)

        ' Incremented before the note is placed, so the first single note lands one spacing past
        ' the starting X. With a start of 100 and a spacing of 30, notes land at 130, then 160.
        CoordenadaXInf += EspassamentoEntreNotas

        'Retorna o índice de sender na matriz lblChordscKey
        Dim indexInf As Integer
        ' Returns -1 when sender is not an element of lblChordscKey.
        indexInf = Array.IndexOf(lblChordscKey, sender)

        ' The pressed key turns gray in both modes, and in chord mode the matching arm grays it
        ' again as RelevantNotes1. With indexInf at -1 this assignment fails and is skipped, but
        ' the chord arms still run, and an offset such as RelevantNotes5 then equals 3, which is a
        ' real key.
        lblChordscKey(indexInf).BackColor = Color.Gray
        'Notas altas
        RelevantNotes1 = indexInf
        ' RelevantNotesN always holds indexInf + N - 1, so offset k is read from RelevantNotes(k +
        ' 1). For indexInf 20, RelevantNotes8 is 27. These names are not locals: the key-press
        ' handler and the mouse-leave helper write the same ones, so whichever handler ran last
        ' decides their values.
        RelevantNotes2 = indexInf + 1
        RelevantNotes3 = indexInf + 2
        RelevantNotes4 = indexInf + 3
        RelevantNotes5 = indexInf + 4
        RelevantNotes6 = indexInf + 5
        RelevantNotes7 = indexInf + 6
        RelevantNotes8 = indexInf + 7
        RelevantNotes9 = indexInf + 8
        RelevantNotes10 = indexInf + 9
        RelevantNotes11 = indexInf + 10
        ' The largest offset any arm here reads is 10, in RelevantNotes11 for arms 5 and 10. A
        ' root whose index plus its arm's largest offset passes the last label makes those
        ' statements fail one by one, while the rest of the arm still runs.
        RelevantNotes12 = indexInf + 11

        ' Chord mode builds the shape named by ChordsName on top of the pressed key. The Else
        ' branch below handles single notes and also writes that note to the staff, which chord
        ' mode does through the Afixação routines instead.
        If VerifyChordsExist = True Then
            ' Each Case compares True with the Boolean result of ChordsName = NamedChords(n), so
            ' the first arm whose name matches ChordsName runs. If none matches, nothing plays.
            ' Key offsets per arm: 1: 0,4,7. 2: 0,5,8. 3: 0,4,6. 4: 0,4,7,9. 5: 0,4,7,10. 6:
            ' 0,3,7. 7: 0,3,8. 8: 0,3,6. 9: 0,3,7,9. 10: 0,3,7,10.
            Select Case VerifyChordsExist

                ' Pressing key 12 here plays and grays keys 12, 16 and 19.
                Case = ChordsName = NamedChords(1)
                    ' Every note in an arm gets the same VolumeKey and Octave, so only the key
                    ' index differs. The notes are started root first and then in ascending order.
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    ' These three keys are the ones that arm 1 of MouseUp turns back to white or
                    ' black. The two handlers must therefore keep the same offsets for the same
                    ' NamedChords entry.
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    ' Three-note arms use the ternary staff routine, four-note arms the quaternary
                    ' one.
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8)
                ' Pressing key 12 here plays and grays keys 12, 17 and 20, then hands the same
                ' three keys to the ternary staff routine.
                Case = ChordsName = NamedChords(2)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes6, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes9, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes6).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes6, RelevantNotes9)
                ' Key 12 gives 12, 16 and 18. This shape also has three notes, so it goes to the
                ' ternary staff routine like arms 1 and 2.
                Case = ChordsName = NamedChords(3)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes7, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes7)
                ' In this four-note arm, after the sounds and the grays, the quaternary staff
                ' routine gets the root and then the three upper keys in ascending order.
                Case = ChordsName = NamedChords(4)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes10, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray
                    ' Pressing key 12 here gives keys 12, 16, 19 and 21.
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes10)
                ' Key 12 gives 12, 16, 19 and 22. The top note is one key above arm 4's top note,
                ' and the other three notes are the same.
                Case = ChordsName = NamedChords(5)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes5, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes11, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes11).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes11)
                ' From this arm on, the second note sits at offset 3 (RelevantNotes4) instead of
                ' 4. Key 12 gives 12, 15 and 19.
                Case = ChordsName = NamedChords(6)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8)
                ' Key 12 gives 12, 15 and 20, the same top offset as arm 2.
                Case = ChordsName = NamedChords(7)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes9, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes9)
                ' Key 12 gives 12, 15 and 18, so every note lies within six keys of the root.
                Case = ChordsName = NamedChords(8)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes7, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes7)
                ' Key 12 gives 12, 15, 19 and 21, which goes to the quaternary staff routine.
                Case = ChordsName = NamedChords(9)
                    PlayMusicalChords(RelevantNotes1, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes4, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes8, VolumeKey, Octave)
                    PlayMusicalChords(RelevantNotes10, VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8, RelevantNotes10)
                ' Key 12 gives 12, 15, 19 and 22. Together with arm 5, this is the widest shape,
                ' ten keys above the root.
                Case = ChordsName = NamedChords(10)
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
        Else
            ' Always True in this branch. The single note takes its staff position from the note
            ' name and the current CoordenadaXInf.
            If VerifyChordsExist = False Then
                ' The note is designated from the key index first. Only then is the Y coordinate
                ' looked up from NotaChords and CoordenadaXInf, which was already advanced at the
                ' top of this handler. Keep this order when changing either call.
                DesignaçãoDaNotaPianoInf(indexInf)
                ' The X passed here is the value after this press's increment. A press that fails
                ' earlier in the handler has still advanced CoordenadaXInf, so the next note lands
                ' one further spacing along.
                ObtençãoCoordenadaYInf(NotaChords, CoordenadaXInf)
                'Clica em uma das lblChordscKeys, toca uma nota/tecla
                PlayMusicalChords(indexInf, VolumeKey, Octave)
            End If
        End If

        ' Set last, after every note and colour, so the flag is True even when earlier statements
        ' failed or sender was not found. MouseMove slides only while it is True, and MouseUp
        ' clears it.
        TeclaInfIsClickid = True
    End Sub
    ''' <summary>
    ''' Modifica o último acontecimento
    ''' </summary>
    Private Sub lblChordscKey_MouseUp(sender As Object, e As MouseEventArgs)
        ' As on press, failing statements are skipped and TeclaInfIsClickid is still cleared at
        ' the end.
        On Error Resume Next

        'Retorna o índice de sender na matriz lblChordscKey
        Dim indexInf As Integer
        ' The label that received MouseDown normally also receives MouseUp, because Windows Forms
        ' captures the mouse on a button press. This index is therefore the same root that was
        ' pressed, even if the pointer was released over another label.
        indexInf = Array.IndexOf(lblChordscKey, sender)
        'Notas baixas
        RelevantNotes1 = indexInf
        ' The offsets are rebuilt from this sender instead of reusing the press values. The
        ' key-press handler or the mouse-leave helper may have overwritten the shared
        ' RelevantNotes fields while the button was held.
        RelevantNotes2 = indexInf + 1
        RelevantNotes3 = indexInf + 2
        RelevantNotes4 = indexInf + 3
        RelevantNotes5 = indexInf + 4
        RelevantNotes6 = indexInf + 5
        RelevantNotes7 = indexInf + 6
        RelevantNotes8 = indexInf + 7
        RelevantNotes9 = indexInf + 8
        RelevantNotes10 = indexInf + 9
        RelevantNotes11 = indexInf + 10
        RelevantNotes12 = indexInf + 11

        ' Release must run in the same mode the press ran in. If VerifyChordsExist or ChordsName
        ' changed while the button was held, the keys silenced and recoloured here differ from the
        ' ones played and grayed at press, and some stay gray.
        If VerifyChordsExist = True Then
            'Larga uma nota que estava clickada
            Select Case VerifyChordsExist
                ' Each arm must use the same offsets as the press arm with the same NamedChords
                ' entry, or some keys stay gray.
                Case = ChordsName = NamedChords(1)
                    ' Chord notes are stopped with OffMusicalNote and the current Octave, before
                    ' any colour is restored. If Octave changed since the press, the value passed
                    ' here differs from the one used to start the notes.
                    OffMusicalNote(RelevantNotes1, Octave)
                    OffMusicalNote(RelevantNotes5, Octave)
                    OffMusicalNote(RelevantNotes8, Octave)

                    ' Chord notes can land on either colour, so each one is looked up on its own.
                    If numKeysWhite.Contains(RelevantNotes1) Then
                        ' A key listed in numKeysWhite goes back to white, and any other index
                        ' takes the Black branch. An index past the last label makes the
                        ' assignment fail and be skipped.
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
                ' Releases keys at offsets 0, 5 and 8, matching press arm 2. Releasing key 12
                ' stops and recolours 12, 17 and 20.
                Case = ChordsName = NamedChords(2)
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
                ' Offsets 0, 4 and 6, matching press arm 3. Key 12 releases 12, 16 and 18.
                Case = ChordsName = NamedChords(3)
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
                ' Four keys are released, at offsets 0, 4, 7 and 9. Key 12 gives 12, 16, 19 and
                ' 21, each looked up in numKeysWhite on its own.
                Case = ChordsName = NamedChords(4)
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
                ' Offsets 0, 4, 7 and 10, matching press arm 5. Key 12 gives 12, 16, 19 and 22.
                Case = ChordsName = NamedChords(5)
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
                ' Offsets 0, 3 and 7. Key 12 releases 12, 15 and 19.
                Case = ChordsName = NamedChords(6)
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
                ' Offsets 0, 3 and 8. Key 12 releases 12, 15 and 20.
                Case = ChordsName = NamedChords(7)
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
                ' Offsets 0, 3 and 6. Key 12 releases 12, 15 and 18.
                Case = ChordsName = NamedChords(8)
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
                ' Offsets 0, 3, 7 and 9. Key 12 releases 12, 15, 19 and 21.
                Case = ChordsName = NamedChords(9)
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
                ' Offsets 0, 3, 7 and 10, the last shape. Key 12 releases 12, 15, 19 and 22. A
                ' ChordsName matching no entry releases nothing and leaves every key's colour as
                ' it is.
                Case = ChordsName = NamedChords(10)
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
            ' Single-note release stops only the key that received the event. It uses
            ' OffMusicalNoteChords rather than the OffMusicalNote called in the chord arms.
            If VerifyChordsExist = False Then
                'Larga uma nota que estava clickada
                OffMusicalNoteChords(indexInf, Octave)
                ' Restores just this one key, which matches the single gray that MouseDown set in
                ' this mode.
                If numKeysWhite.Contains(indexInf) Then
                    lblChordscKey(indexInf).BackColor = Color.White
                Else
                    lblChordscKey(indexInf).BackColor = Color.Black
                End If
            End If
        End If

        ' Cleared last, even when earlier statements failed, so MouseMove stops sliding once the
        ' button is up.
        TeclaInfIsClickid = False
    End Sub
    ''' <summary>
    ''' Modifica o último acontecimento
    ''' </summary>
    Private Sub lblChordscKey_MouseMove(ByVal sender As Object, e As MouseEventArgs)
        Dim indexInfMoveXY As Integer
        ' This handler has no On Error Resume Next, so an error in any statement below ends it at
        ' once. A sender missing from lblChordscKey gives -1 here.
        indexInfMoveXY = Array.IndexOf(lblChordscKey, sender)

        ' Form client coordinates are used, so the range checks below are in form pixels.
        ' Comparing them with the label's Left assumes the labels' parent sits at the form's
        ' origin.
        Dim ptMouse As Point = Me.PointToClient(Cursor.Position)
        Dim xMouse As Integer
        Dim yMouse As Integer

        ' The pointer position is read from Cursor.Position at the moment of the event, not from
        ' e, and then converted to form client coordinates above.
        xMouse = ptMouse.X
        yMouse = ptMouse.Y

        ' Sets the form's cursor, not the label's. MouseLeave puts it back to default.
        Me.Cursor = (Cursors.Hand)

        ' Only a pointer within the keyboard's height and x 31 to 779, with a key held, triggers a
        ' slide.
        If yMouse > lblChordscKey(1).Top And yMouse < lblChordscKey(1).Bottom And TeclaInfIsClickid = True Then
            ' The bounds 30 and 780 are fixed pixel values, not taken from the labels. If the
            ' keyboard is moved or resized on the form, these numbers must change with it.
            If xMouse > 30 And xMouse < 780 Then
                ' The pointer is outside the pressed label's horizontal span, from Left to Left +
                ' Width.
                If xMouse < lblChordscKey(indexInfMoveXY).Left Or xMouse > lblChordscKey(indexInfMoveXY).Left + lblChordscKey(indexInfMoveXY).Width Then
                    ' Release runs before press, so the old key is silenced before the new one
                    ' sounds.
                    Call EventoUpIII()
                    ' This handler keeps no record of the slide. Each later MouseMove repeats the
                    ' same checks against the current pointer position and the current value of
                    ' TeclaInfIsClickid.
                    Call EventoDownIII()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Modifica o último acontecimento
    ''' </summary>
    Private Sub lblChordscKey_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Colour restoring on leave is done by the helper, separately from MouseUp.
        lblChordscKey_MouseLeave_RestoreColores(sender, e)
        ' Resets the Hand cursor that MouseMove set on the form. It runs after the key colours
        ' have been restored by the helper above.
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#End Region

End Class
