' Draws chords held in the MemóriaPauta grid as note icons on the staff bitmap of PautaPictureBox,
' and builds an on-screen keyboard out of labels. AfixaçãoEmPautaAcordesQuaternáriosEmBloco reads
' four grid columns and filters their sharp and flat flags by the Acidentes mode. It passes each
' note's vertical position and flags to ColocaçãoEmBlocoDosAcordesQuaternários at the shared X
' position CoordenadaXInf. Both ColocaçãoEmBloco methods stack their notes in one column on a copy
' of the current background and install that copy as the new background. They also record it in
' the BitmapMemPautaInf history under MemPautaInf and scroll FlLayPanel to follow X.
' CreateChordsKeyBoard fills lblChordscKey from index 1 with new labels wired to shared mouse and
' key handlers.
Partial Public Class SongWriterIII
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True after drawing a four-note chord, and False when any column index is zero or
    ''' negative. When a grid read fails, the handler at er reports the error and Exit Function
    ''' returns the default False.
    ''' </summary>
    Private Function AfixaçãoEmPautaAcordesQuaternáriosEmBloco(
                    ByVal Quaternário1 As Integer,
                    ByVal Quaternário2 As Integer,
                    ByVal Quaternário3 As Integer,
                    ByVal Quaternário4 As Integer) As Boolean
        'Prepara as coordenadas em X , Y respectivas
        On Error GoTo er

        ' All four indices must be positive, so column 0 of the grid never supplies a chord note.
        ' A single zero index skips all drawing.
        If Quaternário1 > 0 And Quaternário2 > 0 And Quaternário3 > 0 And Quaternário4 > 0 Then
            ' Row 2 holds each note's staff Y coordinate. It is passed on as the vertical centre
            ' of the note icon.
            Dim TabMemóriaNúcleoQuaternário() As Integer = {MemóriaPauta.Rows(2).Cells(Quaternário1).Value,
                                          MemóriaPauta.Rows(2).Cells(Quaternário2).Value,
                                          MemóriaPauta.Rows(2).Cells(Quaternário3).Value,
                                          MemóriaPauta.Rows(2).Cells(Quaternário4).Value}


            ' A column name starting with "#" marks that note as sharp, so the column name, not a
            ' cell, carries the sharp information.
            Dim Nome() As String = {MemóriaPauta.Columns(Quaternário1).Name,
                                      MemóriaPauta.Columns(Quaternário2).Name,
                                      MemóriaPauta.Columns(Quaternário3).Name,
                                      MemóriaPauta.Columns(Quaternário4).Name}

            ' Row 3 holds the note text, and a leading "b" marks a flat. An empty cell here makes
            ' Value.ToString raise an error, which jumps to er.
            Dim Acorde() As String = {MemóriaPauta.Rows(3).Cells(Quaternário1).Value.ToString,
                                      MemóriaPauta.Rows(3).Cells(Quaternário2).Value.ToString,
                                      MemóriaPauta.Rows(3).Cells(Quaternário3).Value.ToString,
                                      MemóriaPauta.Rows(3).Cells(Quaternário4).Value.ToString}

            ' These first values keep both flags. They stay in effect only when Acidentes matches
            ' none of the three modes below. If a note then has both flags, none of the drawing
            ' branches matches and that note is drawn with no icon at all.
            Dim AcidentadoSustenidos() As Boolean = {Mid(Nome(0), 1, 1) = "#",
                                                     Mid(Nome(1), 1, 1) = "#",
                                                     Mid(Nome(2), 1, 1) = "#",
                                                     Mid(Nome(3), 1, 1) = "#"}

            Dim AcidentadoBemois() As Boolean = {Mid(Acorde(0), 1, 1) = "b",
                                                 Mid(Acorde(1), 1, 1) = "b",
                                                 Mid(Acorde(2), 1, 1) = "b",
                                                 Mid(Acorde(3), 1, 1) = "b"}
            'Verificando os Acidentes
            If Acidentes = "Sustenidos" Or Acidentes = "" Then
                ' In sharp mode, or before any mode is chosen (empty Acidentes), only column-name
                ' sharps count.
                AcidentadoSustenidos = {Mid(Nome(0), 1, 1) = "#",
                                        Mid(Nome(1), 1, 1) = "#",
                                        Mid(Nome(2), 1, 1) = "#",
                                        Mid(Nome(3), 1, 1) = "#"}

                ' Clearing every flat flag means a note whose row 3 text starts with "b" is still
                ' drawn plain in sharp mode.
                AcidentadoBemois = {False, False, False, False}

            End If
            ' Flat mode reverses the rule: flats come from row 3 text and every sharp is cleared.
            If Acidentes = "Bemóis" Then
                AcidentadoBemois = {Mid(Acorde(0), 1, 1) = "b",
                                        Mid(Acorde(1), 1, 1) = "b",
                                        Mid(Acorde(2), 1, 1) = "b",
                                        Mid(Acorde(3), 1, 1) = "b"}

                AcidentadoSustenidos = {False, False, False, False}

            End If

            ' An unknown mode only shows a warning. Drawing still goes ahead with the unfiltered
            ' flags from above.
            If Acidentes <> "Bemóis" And Acidentes <> "Sustenidos" And Acidentes <> "" Then
                MsgBox("Erro no modo de acidentar  as  notas ...click em -#- ou -b- ")
            End If

            ' CoordenadaXInf is the class-level X position. All four notes share it, which stacks
            ' them vertically as a block chord.
            ColocaçãoEmBlocoDosAcordesQuaternários(CoordenadaXInf,
                              TabMemóriaNúcleoQuaternário(0), AcidentadoSustenidos(0), AcidentadoBemois(0),
                              TabMemóriaNúcleoQuaternário(1), AcidentadoSustenidos(1), AcidentadoBemois(1),
                              TabMemóriaNúcleoQuaternário(2), AcidentadoSustenidos(2), AcidentadoBemois(2),
                              TabMemóriaNúcleoQuaternário(3), AcidentadoSustenidos(3), AcidentadoBemois(3))

        Else
            Return False
        End If
        ' This Return comes before the er label, so a successful call never reaches the error
        ' message.
        Return True
' Reached only through On Error. Exit Function leaves the Boolean result at its default of False.
er:
        MsgBox("Detectado um erro na Function AfixaçãoEmPautaAcordesQuaternáriosEmBloco...." +
              ErrorToString)
        Exit Function
    End Function

    ''' <summary>
    ''' Three-note form of the block drawing. Apart from the note count, it differs from the
    ''' four-note version only in showing a message box when drawing fails.
    ''' </summary>
    Sub ColocaçãoEmBlocoDosAcordesTernários(ByVal CoordenadaXInf As Integer,
                                            ByVal CoordenadaYSusChords0 As Integer,
                                            ByVal AcidSus0 As Boolean, ByVal AcidBem0 As Boolean,
                                            ByVal CoordenadaYSusChords1 As Integer,
                                            ByVal AcidSus1 As Boolean, ByVal AcidBem1 As Boolean,
                                            ByVal CoordenadaYSusChords2 As Integer,
                                            ByVal AcidSus2 As Boolean, ByVal AcidBem2 As Boolean)

        'Prepara as coordenadas em X , Y respectivas devidamente ajustadas
        'Tamanho oficial do icon 32 X 24  Alterar este tamanho , das figuras coloadas na pauta

        Dim AlturaDoIconSemiBreve As Integer = My.Resources._001nCSSemiBreve.Height
        ' The accidental icon's own height is used for centring, even though it is drawn into a 20
        ' x 20 rectangle below.
        Dim AlturaDoIconSus As Integer = My.Resources._000wSSSus.Height

        ' The note head is centred vertically on the given Y by subtracting half the icon height.
        ' With Y = 200 and a 32 px high icon, the top edge lands at 184.
        Dim LocCHords0 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas,
                                                 CoordenadaYSusChords0 - AlturaDoIconSemiBreve / 2)
        ' The accidental sits 5 px left of the note head at the same X base, so it overlaps the
        ' head's left edge.
        Dim LocCHordsSus0 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas - 5,
                                                    CoordenadaYSusChords0 - AlturaDoIconSus / 2)
        Dim LocCHords1 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas,
                                                 CoordenadaYSusChords1 - AlturaDoIconSemiBreve / 2)
        Dim LocCHordsSus1 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas - 5,
                                                    CoordenadaYSusChords1 - AlturaDoIconSus / 2)
        Dim LocCHords2 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas,
                                                 CoordenadaYSusChords2 - AlturaDoIconSemiBreve / 2)
        Dim LocCHordsSus2 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas - 5,
                                                    CoordenadaYSusChords2 - AlturaDoIconSus / 2)

        ' DrawIcon scales each icon to these rectangles: 24 x 32 for a note head and 20 x 20 for a
        ' sharp or flat sign.
        Dim mySize As New Size(24, 32)
        Dim mySizeSus As New Size(20, 20)
        Dim myImageRect As New Rectangle(LocCHords0, mySize)
        Dim myRectSus As New Rectangle(LocCHordsSus0, mySizeSus)

        Dim myImageRect1 As New Rectangle(LocCHords1, mySize)
        Dim myRectSus1 As New Rectangle(LocCHordsSus1, mySizeSus)

        Dim myImageRect2 As New Rectangle(LocCHords2, mySize)
        Dim myRectSus2 As New Rectangle(LocCHordsSus2, mySizeSus)

        ' e a Ultima memória do tempo anterior
        Dim MemDiv20 As Integer = (CoordenadaXInf - 40) / 20
        ' Drawing goes onto a new Bitmap copied from the current background, not onto the
        ' displayed image itself.
        Dim BitmapExistente As New Bitmap(PautaPictureBox.BackgroundImage)
        ' The Using block disposes only the Graphics object. The Bitmap is kept, because it
        ' becomes the background and a history entry.
        Using gr As Graphics = Graphics.FromImage(BitmapExistente)
            With gr
                Try
                    .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    ' Each note takes at most one accidental. The sharp icon is drawn only when
                    ' the sharp flag alone is set, and the flat icon only when the flat flag alone
                    ' is set. When both flags are set, nothing is drawn for that note.
                    If AcidSus0 = True And AcidBem0 = False Then
                        ' The accidental is drawn before the note head, so the head paints over
                        ' their overlapping pixels.
                        .DrawIcon(My.Resources._000wSSSus, myRectSus)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect)
                    ElseIf AcidSus0 = False And AcidBem0 = True Then
                        .DrawIcon(My.Resources._000wSSBem, myRectSus)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect)
                    ElseIf AcidSus0 = False And AcidBem0 = False Then
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect)
                    End If

                    If AcidSus1 = True And AcidBem1 = False Then
                        .DrawIcon(My.Resources._000wSSSus, myRectSus1)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect1)
                    ElseIf AcidSus1 = False And AcidBem1 = True Then
                        .DrawIcon(My.Resources._000wSSBem, myRectSus1)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect1)
                    ElseIf AcidSus1 = False And AcidBem1 = False Then
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect1)
                    End If

                    If AcidSus2 = True And AcidBem2 = False Then
                        .DrawIcon(My.Resources._000wSSSus, myRectSus2)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect2)
                    ElseIf AcidSus2 = False And AcidBem2 = True Then
                        .DrawIcon(My.Resources._000wSSBem, myRectSus2)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect2)
                    ElseIf AcidSus2 = False And AcidBem2 = False Then
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect2)
                    End If

                    ' Assigning the edited copy makes the new notes visible. The same Bitmap
                    ' object is then stored in the history array, so the background and the
                    ' history slot hold one shared instance.
                    PautaPictureBox.BackgroundImage = BitmapExistente

                    ' Slot 0 is never written directly from X. Positions that round to 0 or below
                    ' leave the history unchanged.
                    If MemDiv20 > 0 Then
                        ' While X maps inside the array, the snapshot goes to the slot matching
                        ' its position, and MemPautaInf jumps to that slot.
                        If MemDiv20 < (MemMáxima - 1) Then
                            BitmapMemPautaInf(MemDiv20) = BitmapExistente
                            MemPautaInf = MemDiv20
                            ' Label 12 of lblChords displays the current history index. The suffix
                            ' N marks a normal store and Z marks the wrap back to 0.
                            lblChords(12).Text = "MemPautaInfAcN= " & MemPautaInf
                        End If
                        ' Past the last usable slot, X no longer picks the slot. Each further
                        ' chord advances MemPautaInf by one instead.
                        If MemDiv20 >= (MemMáxima - 1) Then
                            If MemPautaInf < (MemMáxima - 1) Then
                                MemPautaInf += 1
                                BitmapMemPautaInf(MemPautaInf) = BitmapExistente
                                lblChords(12).Text = "MemPautaInfAcN= " & MemPautaInf
                            End If
                            ' Checked right after the increment. The call that reaches MemMáxima -
                            ' 1 therefore also wraps at once: the latest snapshot moves to slot 0
                            ' and all other slots are emptied.
                            If MemPautaInf = (MemMáxima - 1) Then
                                BitmapMemPautaInf(0) = BitmapExistente
                                ' BitmapMemPautaInf.Count - 1 covers the whole array, not only the
                                ' slots below MemMáxima - 1.
                                For i = 1 To BitmapMemPautaInf.Count - 1
                                    BitmapMemPautaInf(i) = Nothing
                                Next
                                MemPautaInf = 0
                                lblChords(12).Text = "MemPautaInfAcZ= " & MemPautaInf
                            End If
                        End If

                    End If
                Catch ex As Exception
                    ' Failures while drawing or storing are shown in full. Code after the Using
                    ' block still runs, so scrolling happens even after an error.
                    MsgBox(ex.ToString)
                End Try
            End With

        End Using


        ' Past X = 500 the view follows the note and keeps it 200 px in from the left edge. Past
        ' the end of the staff the scroll stops at its Maximum.
        If CoordenadaXInf > 500 Then
            FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXInf - 200, FlLayPanel.HorizontalScroll.Maximum)
        End If
        ' When X lies left of the visible area, for example after a restart or a reset of the
        ' position, the view jumps back so X sits at the left edge.
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then
            FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        End If
        ' Reaching the scroll Maximum counts as the end of the staff. The dialog title warns that
        ' answering yes erases the staff, and only that answer calls ReconstruçãoDaPautaVazia.
        ' Answering no leaves the staff and position as they are.
        If CoordenadaXInf >= FlLayPanel.HorizontalScroll.Maximum Then
            Dim Response As MsgBoxResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SE RESPONDER SIM VAI APAGAR A PAUTA")
            If Response = vbYes Then
                ReconstruçãoDaPautaVazia()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Four-note counterpart of the method above, with the same coordinate, accidental and history
    ''' rules for each note.
    ''' </summary>
    Sub ColocaçãoEmBlocoDosAcordesQuaternários(ByVal CoordenadaXInf As Integer,
                                            ByVal CoordenadaYSusChords0 As Integer,
                                            ByVal AcidSus0 As Boolean, ByVal AcidBem0 As Boolean,
                                            ByVal CoordenadaYSusChords1 As Integer,
                                            ByVal AcidSus1 As Boolean, ByVal AcidBem1 As Boolean,
                                            ByVal CoordenadaYSusChords2 As Integer,
                                            ByVal AcidSus2 As Boolean, ByVal AcidBem2 As Boolean,
                                            ByVal CoordenadaYSusChords3 As Integer,
                                            ByVal AcidSus3 As Boolean, ByVal AcidBem3 As Boolean)

        'Prepara as coordenadas em X , Y respectivas devidamente ajustadas
        'Tamanho oficial do icon 32 X 24  Alterar este tamanho , das figuras coloadas na pauta

        Dim AlturaDoIconSemiBreve As Integer = My.Resources._001nCSSemiBreve.Height
        ' As in the three-note version, the sharp icon's height centres both sharp and flat signs.
        Dim AlturaDoIconSus As Integer = My.Resources._000wSSSus.Height

        ' All four head positions share one X, and each Y is taken from its own grid row 2 value.
        ' Only the vertical position tells the notes apart.
        Dim LocCHords0 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas,
                                                 CoordenadaYSusChords0 - AlturaDoIconSemiBreve / 2)
        Dim LocCHordsSus0 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas - 5,
                                                    CoordenadaYSusChords0 - AlturaDoIconSus / 2)
        Dim LocCHords1 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas,
                                                 CoordenadaYSusChords1 - AlturaDoIconSemiBreve / 2)
        Dim LocCHordsSus1 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas - 5,
                                                    CoordenadaYSusChords1 - AlturaDoIconSus / 2)
        Dim LocCHords2 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas,
                                                 CoordenadaYSusChords2 - AlturaDoIconSemiBreve / 2)
        Dim LocCHordsSus2 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas - 5,
                                                    CoordenadaYSusChords2 - AlturaDoIconSus / 2)

        Dim LocCHords3 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas,
                                                 CoordenadaYSusChords3 - AlturaDoIconSemiBreve / 2)
        Dim LocCHordsSus3 As New System.Drawing.Point(CoordenadaXInf + EspassamentoEntreNotas - 5,
                                                    CoordenadaYSusChords3 - AlturaDoIconSus / 2)


        Dim mySize As New Size(24, 32)
        Dim mySizeSus As New Size(20, 20)
        Dim myImageRect As New Rectangle(LocCHords0, mySize)
        Dim myRectSus As New Rectangle(LocCHordsSus0, mySizeSus)

        Dim myImageRect1 As New Rectangle(LocCHords1, mySize)
        Dim myRectSus1 As New Rectangle(LocCHordsSus1, mySizeSus)

        Dim myImageRect2 As New Rectangle(LocCHords2, mySize)
        Dim myRectSus2 As New Rectangle(LocCHordsSus2, mySizeSus)


        Dim myImageRect3 As New Rectangle(LocCHords3, mySize)
        Dim myRectSus3 As New Rectangle(LocCHordsSus3, mySizeSus)

        ' e a Ultima memória do tempo anterior
        Dim MemDiv20 As Integer = (CoordenadaXInf - 40) / 20
        ' The copy taken here keeps every chord drawn before, so the staff builds up one chord at
        ' a time.
        Dim BitmapExistente As New Bitmap(PautaPictureBox.BackgroundImage)
        Using gr As Graphics = Graphics.FromImage(BitmapExistente)
            With gr
                Try
                    .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    ' The same one-accidental rule applies to each of the four notes. When both
                    ' flags are set, that note is skipped entirely.
                    If AcidSus0 = True And AcidBem0 = False Then
                        .DrawIcon(My.Resources._000wSSSus, myRectSus)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect)
                    ElseIf AcidSus0 = False And AcidBem0 = True Then
                        .DrawIcon(My.Resources._000wSSBem, myRectSus)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect)
                    ElseIf AcidSus0 = False And AcidBem0 = False Then
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect)
                    End If

                    If AcidSus1 = True And AcidBem1 = False Then
                        .DrawIcon(My.Resources._000wSSSus, myRectSus1)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect1)
                    ElseIf AcidSus1 = False And AcidBem1 = True Then
                        .DrawIcon(My.Resources._000wSSBem, myRectSus1)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect1)
                    ElseIf AcidSus1 = False And AcidBem1 = False Then
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect1)
                    End If

                    If AcidSus2 = True And AcidBem2 = False Then
                        .DrawIcon(My.Resources._000wSSSus, myRectSus2)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect2)
                    ElseIf AcidSus2 = False And AcidBem2 = True Then
                        .DrawIcon(My.Resources._000wSSBem, myRectSus2)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect2)
                    ElseIf AcidSus2 = False And AcidBem2 = False Then
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect2)
                    End If

                    If AcidSus3 = True And AcidBem3 = False Then
                        .DrawIcon(My.Resources._000wSSSus, myRectSus3)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect3)
                    ElseIf AcidSus3 = False And AcidBem3 = True Then
                        .DrawIcon(My.Resources._000wSSBem, myRectSus3)
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect3)
                    ElseIf AcidSus3 = False And AcidBem3 = False Then
                        .DrawIcon(My.Resources._001nCSSemiBreve, myImageRect3)
                    End If

                    ' The updated image is shown before the history update, so a failure in the
                    ' history code still leaves the new chord visible.
                    PautaPictureBox.BackgroundImage = BitmapExistente

                    ' The slot logic matches the three-note method exactly. A change to one copy
                    ' must be repeated in the other to keep the two histories consistent.
                    If MemDiv20 > 0 Then
                        If MemDiv20 < (MemMáxima - 1) Then
                            BitmapMemPautaInf(MemDiv20) = BitmapExistente
                            MemPautaInf = MemDiv20
                            lblChords(12).Text = "MemPautaInfAcN= " & MemPautaInf
                        End If
                        If MemDiv20 >= (MemMáxima - 1) Then
                            If MemPautaInf < (MemMáxima - 1) Then
                                MemPautaInf += 1
                                BitmapMemPautaInf(MemPautaInf) = BitmapExistente
                                lblChords(12).Text = "MemPautaInfAcN= " & MemPautaInf
                            End If
                            ' After this wrap, the next chord whose X is still beyond the array
                            ' starts advancing MemPautaInf again from 0.
                            If MemPautaInf = (MemMáxima - 1) Then
                                BitmapMemPautaInf(0) = BitmapExistente
                                For i = 1 To BitmapMemPautaInf.Count - 1
                                    BitmapMemPautaInf(i) = Nothing
                                Next
                                MemPautaInf = 0
                                lblChords(12).Text = "MemPautaInfAcZ= " & MemPautaInf
                            End If
                        End If

                    End If
                Catch ex As Exception
                End Try
            End With

        End Using


        ' Keeps the current note 200 px in from the left edge once X passes 500, up to the scroll's
        ' Maximum.
        If CoordenadaXInf > 500 Then
            FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXInf - 200, FlLayPanel.HorizontalScroll.Maximum)
        End If
        ' This check uses the scroll value possibly just set above. It matters mainly when X moves
        ' left of the current view.
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then
            FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        End If
        ' The end-of-staff prompt appears after the chord is already drawn, so the last chord is
        ' visible when the user decides.
        If CoordenadaXInf >= FlLayPanel.HorizontalScroll.Maximum Then
            Dim Response As MsgBoxResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SE RESPONDER SIM VAI APAGAR A PAUTA")
            If Response = vbYes Then
                ReconstruçãoDaPautaVazia()
            End If
        End If


    End Sub


    ''' <summary>
    ''' Builds a piano-style keyboard of plain labels. Membership in numKeysWhite or numKeysBlack
    ''' decides which key colour each array index gets.
    ''' </summary>
    Public Sub CreateChordsKeyBoard()

        ' These Points are only used through New Size(...), so they act as sizes: white keys are
        ' 22 x 80 and black keys 12 x 50.
        Dim MySize As New Point(22, 80)
        Dim MyBlack As New Point(12, 50)

        Dim LocCKey As New Point(30, 400)

        Dim LocBKey As New Point(25, 400)

        ' Running X offset that grows only with white keys. A black key is therefore placed
        ' relative to the white key just before it.
        Dim Deslocamento As Integer

        ' Index 0 of lblChordscKey is left unset. Every other entry is replaced with a new Label
        ' on each call.
        For g = 1 To lblChordscKey.Count - 1

            lblChordscKey(g) = New Windows.Forms.Label

            With lblChordscKey(g)
                .BorderStyle = BorderStyle.FixedSingle

                If numKeysWhite.Contains(g) Then
                    .Size = New Size(MySize)
                    .BackColor = Color.White
                    ' The offset step is 21 with width 22, so neighbouring white keys overlap by 1
                    ' px and share a single border line. Both rows sit at Y = 700, 300 below the
                    ' base point.
                    .Location = New Point(LocCKey.X + Deslocamento, LocCKey.Y + 300)
                    Deslocamento += 21
                    ' SendToBack is called before the label joins the form, so white keys get
                    ' their stacking from the later BringToFront of the black keys.
                    .SendToBack()
                End If
                If numKeysBlack.Contains(g) Then
                    .BackColor = Color.Black
                    .Size = New Size(MyBlack)
                    ' Black keys start 5 px left of the next white key's base. For the first white
                    ' key at X 30 to 52, the offset becomes 21 and a following black key spans 46
                    ' to 58. That straddles the boundary with the next white key, which starts at
                    ' 51.
                    .Location = New Point(LocBKey.X + Deslocamento, LocBKey.Y + 300)

                End If


                ' A number in neither list still gets a label, with default size and location, and
                ' it is added and wired like the others.
                Me.Controls.Add(lblChordscKey(g))
                If numKeysBlack.Contains(g) Then
                    ' Black keys are raised after being added, so they draw over the taller white
                    ' keys they overlap.
                    lblChordscKey(g).BringToFront()
                End If

                ' Every key shares the same handlers. The handlers must tell keys apart through
                ' the sender, not through separate methods.
                AddHandler .MouseDown, AddressOf lblChordscKey_MouseDown
                AddHandler .MouseUp, AddressOf lblChordscKey_MouseUp
                AddHandler .MouseMove, AddressOf lblChordscKey_MouseMove
                AddHandler .MouseLeave, AddressOf lblChordscKey_MouseLeave

                ' Key events use the lblChordsWithKey handlers, while mouse events use the
                ' lblChordscKey ones.
                AddHandler .KeyDown, AddressOf lblChordsWithKey_KeyDown
                AddHandler .KeyUp, AddressOf lblChordsWithKey_KeyUp

            End With

        Next

    End Sub
End Class
