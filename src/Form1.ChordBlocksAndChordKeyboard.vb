' Draws three- and four-note chords as stacked whole-note heads on the lower staff image, and
' builds and handles a clickable on-screen keyboard that plays chords. A key press finds the
' pressed key's index and picks note offsets from the chord named in ChordsName. It then plays and
' highlights those keys and hands them to the Afixação routines. The two ColocaçãoEmBloco methods
' copy PautaPictureBox's background, draw note heads and accidentals at one shared X, and store
' the result in BitmapMemPautaInf under the index MemPautaInf. They then scroll FlLayPanel so the
' newest chord stays visible. CoordenadaXInf is shared state that each key press moves right by
' EspassamentoEntreNotas before anything is placed.
Imports System.Math
Imports System.Threading.Thread
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.CompilerServices.RuntimeHelpers
Imports System.Runtime.InteropServices.Marshal


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Module de Variaveis Globais do Form1"
    ''' <summary>
    ''' Panel whose horizontal scroll position both block-placement methods move so the chord just
    ''' drawn stays in view, and whose scroll Maximum marks the end of the staff.
    ''' </summary>
    Private WithEvents FlLayPanel As FlowLayoutPanel

#End Region
#Region "Module De Procedimentos De Disposição Dos Acordes Ternários E Quaternários Em Bloco Em Pauta"
    ''' <summary>
    ''' Draws one three-note chord at a single column: each note is a whole-note head at its own Y,
    ''' with a sharp or flat icon 5 px to its left when its flag asks for one. The result becomes
    ''' the staff background and is also stored in the undo memory.
    ''' </summary>
    Public Sub ColocaçãoEmBlocoDosAcordesTernários(ByVal CoordenadaXInf As Integer, ByVal CoordenadaYSusChords0 As Integer,
                                                   ByVal AcidSus0 As Boolean, ByVal AcidBem0 As Boolean,
                                                   ByVal CoordenadaYSusChords1 As Integer,
                                                   ByVal AcidSus1 As Boolean, ByVal AcidBem1 As Boolean,
                                                   ByVal CoordenadaYSusChords2 As Integer,
                                                   ByVal AcidSus2 As Boolean, ByVal AcidBem2 As Boolean)
        Dim ContRight As Integer
        ' Both heights come from the icon resources and only centre each icon on its Y, while the
        ' drawn size is fixed below. A resource height that differs from 32 or 20 therefore shifts
        ' the icon off centre.
        Dim alturaSemiBreve As Integer = My.Resources._001nCSSemiBreve.Height
        Dim alturaSus As Integer = My.Resources._000wSSSus.Height
        ' The note head is centred vertically on the given Y; for example, with a 32 px icon and Y
        ' 150 the top edge is at 134.
        Dim PontoSemiBreve0 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords0 - alturaSemiBreve / 2))
        ' The accidental sits 5 px left of the note head's left edge, on the same centre line as
        ' the head.
        Dim PontoSus0 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords0 - alturaSus / 2))
        Dim PontoSemiBreve1 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords1 - alturaSemiBreve / 2))
        Dim PontoSus1 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords1 - alturaSus / 2))
        Dim PontoSemiBreve2 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords2 - alturaSemiBreve / 2))
        Dim PontoSus2 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords2 - alturaSus / 2))
        ' Fixed drawn sizes; DrawIcon scales each icon into these rectangles whatever its resource
        ' size.
        Dim msSizeSemiBreve As New Size(24, 32)
        Dim msSizeSus As New Size(20, 20)
        Dim rectSemiBreve0 As New Rectangle(PontoSemiBreve0, msSizeSemiBreve)
        Dim rectSus0 As New Rectangle(PontoSus0, msSizeSus)
        Dim rectSemiBreve1 As New Rectangle(PontoSemiBreve1, msSizeSemiBreve)
        Dim rectSus1 As New Rectangle(PontoSus1, msSizeSus)
        Dim rectSemiBreve2 As New Rectangle(PontoSemiBreve2, msSizeSemiBreve)
        Dim rectSus2 As New Rectangle(PontoSus2, msSizeSus)
        ' Maps the X position to a memory slot in 20 px steps; for example, X 140 gives (140 - 40)
        ' / 20 = 5. X of 40 or less gives 0 or a negative slot, and no snapshot is stored. CInt
        ' rounds halves to even, so X 50 gives 0.
        ContRight = CInt((CoordenadaXInf - 40) / 20)

        ' Drawing works on a new Bitmap made from the current background, so earlier chords stay
        ' in the image. Each call adds a fresh bitmap that then becomes the background.
        Dim bmp As New Bitmap(PautaPictureBox.BackgroundImage)
        Using GrafPont = Graphics.FromImage(bmp)
            With GrafPont
                Try
                    .SmoothingMode = SmoothingMode.HighQuality
                    .CompositingQuality = CompositingQuality.HighQuality
                    ' Each note has three drawn cases: sharp only, flat only, or neither. If both
                    ' flags are True, nothing at all is drawn for that note, not even the head.
                    If AcidSus0 = True And AcidBem0 = False Then
                        GrafPont.DrawIcon(My.Resources._000wSSSus, rectSus0)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve0)
                    ElseIf AcidSus0 = False And AcidBem0 = True Then
                        ' The flat icon reuses the sharp's rectangle, so both accidentals take the
                        ' same 20x20 slot.
                        GrafPont.DrawIcon(My.Resources._000wSSBem, rectSus0)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve0)
                    ElseIf AcidSus0 = False And AcidBem0 = False Then
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve0)
                    End If

                    If AcidSus1 = True And AcidBem1 = False Then
                        GrafPont.DrawIcon(My.Resources._000wSSSus, rectSus1)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve1)
                    ElseIf AcidSus1 = False And AcidBem1 = True Then
                        GrafPont.DrawIcon(My.Resources._000wSSBem, rectSus1)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve1)
                    ElseIf AcidSus1 = False And AcidBem1 = False Then
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve1)
                    End If
                    If AcidSus2 = True And AcidBem2 = False Then
                        GrafPont.DrawIcon(My.Resources._000wSSSus, rectSus2)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve2)
                    ElseIf AcidSus2 = False And AcidBem2 = True Then
                        GrafPont.DrawIcon(My.Resources._000wSSBem, rectSus2)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve2)
                    ElseIf AcidSus2 = False And AcidBem2 = False Then
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve2)
                    End If
                    ' The new image is shown before it is stored. The staff on screen therefore
                    ' updates even when no memory slot is written.
                    PautaPictureBox.BackgroundImage = bmp
                    If ContRight > 0 Then
                        ' While the slot is below the last index, the snapshot goes straight into
                        ' the slot matching its X. MemPautaInf jumps to that slot, even backwards,
                        ' and the label shows it.
                        If (ContRight < MemMáxima - 1) Then
                            BitmapMemPautaInf(ContRight) = bmp
                            MemPautaInf = ContRight
                            lblChords(ndToques).Text = "MemPautaInfAcN= " & MemPautaInf
                        End If
                        ' Once X maps past the memory's range, the slot is no longer tied to X.
                        ' MemPautaInf simply moves forward one slot per chord.
                        If (ContRight >= MemMáxima - 1) Then
                            If (MemPautaInf < MemMáxima - 1) Then
                                MemPautaInf += 1
                                BitmapMemPautaInf(MemPautaInf) = bmp
                                lblChords(ndToques).Text = "MemPautaInfAcN= " & MemPautaInf
                            End If
                            ' On reaching the last slot, the memory collapses. Slot 0 gets the
                            ' current image, every other slot is set to Nothing, and counting
                            ' restarts at 0. With MemMáxima 10, for example, the ninth overflow
                            ' step fills slot 9 and the history is then cleared back to slot 0
                            ' alone.
                            If MemPautaInf = MemMáxima - 1 Then
                                BitmapMemPautaInf(0) = bmp
                                For i = 1 To BitmapMemPautaInf.Count - 1
                                    BitmapMemPautaInf(i) = Nothing
                                Next
                                MemPautaInf = 0
                                lblChords(ndToques).Text = "MemPautaInfAcZ= " & MemPautaInf
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Any drawing or storage error is shown in full in a message box. The scroll
                    ' and end-of-staff steps below still run.
                    MsgBox(ex.ToString)
                End Try
            End With
        End Using
        ' Past 500 px the view keeps the newest chord 200 px from the left edge; for example, X
        ' 620 scrolls to 420. Past the end of the staff the scroll stops at its Maximum.
        If CoordenadaXInf > 500 Then
            ' HorizontalScroll.Value must stay within the scroll range, which is why Math.Min caps
            ' it at Maximum.
            FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXInf - 200, FlLayPanel.HorizontalScroll.Maximum)
        End If
        ' Keeps the view from being left to the right of the chord, for example after the staff is
        ' restarted at a small X: the view jumps back so the chord is at the left edge.
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then
            FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        End If
        ' This reads as (X < Maximum) = False, so the prompt appears once X reaches or passes the
        ' scroll Maximum. Answering Yes rebuilds an empty staff, and answering No leaves
        ' everything as is.
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Maximum = False Then
            Dim resultmessage As MsgBoxResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ",
                            MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SE RESPONDER SIM VAI APAGAR A PAUTA")
            If resultmessage = MsgBoxResult.Yes Then
                ReconstruçãoDaPautaVazia()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a four-note chord in the same way as the three-note version, with one more head and
    ''' accidental at the same column. It shares the same slot mapping, memory wrap-around and
    ''' scroll and end-of-staff handling. Unlike the three-note version, errors in the drawing block
    ''' are caught with no message.
    ''' </summary>
    Public Sub ColocaçãoEmBlocoDosAcordesQuaternários(ByVal CoordenadaXInf As Integer, ByVal CoordenadaYSusChords0 As Integer,
                                                      ByVal AcidSus0 As Boolean, ByVal AcidBem0 As Boolean,
                                                      ByVal CoordenadaYSusChords1 As Integer,
                                                      ByVal AcidSus1 As Boolean, ByVal AcidBem1 As Boolean,
                                                      ByVal CoordenadaYSusChords2 As Integer,
                                                      ByVal AcidSus2 As Boolean, ByVal AcidBem2 As Boolean,
                                                      ByVal CoordenadaYSusChords3 As Integer,
                                                      ByVal AcidSus3 As Boolean, ByVal AcidBem3 As Boolean)
        Dim ContRight As Integer
        Dim alturaSemiBreve As Integer = My.Resources._001nCSSemiBreve.Height
        Dim alturaSus As Integer = My.Resources._000wSSSus.Height
        Dim PontoSemiBreve0 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords0 - alturaSemiBreve / 2))
        Dim PontoSus0 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords0 - alturaSus / 2))
        Dim PontoSemiBreve1 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords1 - alturaSemiBreve / 2))
        Dim PontoSus1 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords1 - alturaSus / 2))
        Dim PontoSemiBreve2 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords2 - alturaSemiBreve / 2))
        Dim PontoSus2 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords2 - alturaSus / 2))
        Dim PontoSemiBreve3 As New Point(CoordenadaXInf + EspassamentoEntreNotas, CInt(CoordenadaYSusChords3 - alturaSemiBreve / 2))
        Dim PontoSus3 As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CInt(CoordenadaYSusChords3 - alturaSus / 2))
        Dim msSizeSemiBreve As New Size(24, 32)
        Dim msSizeSus As New Size(20, 20)
        Dim rectSemiBreve0 As New Rectangle(PontoSemiBreve0, msSizeSemiBreve)
        Dim rectSus0 As New Rectangle(PontoSus0, msSizeSus)
        Dim rectSemiBreve1 As New Rectangle(PontoSemiBreve1, msSizeSemiBreve)
        Dim rectSus1 As New Rectangle(PontoSus1, msSizeSus)
        Dim rectSemiBreve2 As New Rectangle(PontoSemiBreve2, msSizeSemiBreve)
        Dim rectSus2 As New Rectangle(PontoSus2, msSizeSus)
        Dim rectSemiBreve3 As New Rectangle(PontoSemiBreve3, msSizeSemiBreve)
        Dim rectSus3 As New Rectangle(PontoSus3, msSizeSus)
        ' Same slot mapping as the three-note method: X 240 gives (240 - 40) / 20 = 10.
        ContRight = CInt((CoordenadaXInf - 40) / 20)
        Dim bmp As New Bitmap(PautaPictureBox.BackgroundImage)
        Using GrafPont = Graphics.FromImage(bmp)
            With GrafPont
                Try
                    .SmoothingMode = SmoothingMode.HighQuality
                    .CompositingQuality = CompositingQuality.HighQuality
                    If AcidSus0 = True And AcidBem0 = False Then
                        GrafPont.DrawIcon(My.Resources._000wSSSus, rectSus0)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve0)
                    ElseIf AcidSus0 = False And AcidBem0 = True Then
                        GrafPont.DrawIcon(My.Resources._000wSSBem, rectSus0)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve0)
                    ElseIf AcidSus0 = False And AcidBem0 = False Then
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve0)
                    End If
                    If AcidSus1 = True And AcidBem1 = False Then
                        GrafPont.DrawIcon(My.Resources._000wSSSus, rectSus1)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve1)
                    ElseIf AcidSus1 = False And AcidBem1 = True Then
                        GrafPont.DrawIcon(My.Resources._000wSSBem, rectSus1)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve1)
                    ElseIf AcidSus1 = False And AcidBem1 = False Then
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve1)
                    End If
                    If AcidSus2 = True And AcidBem2 = False Then
                        GrafPont.DrawIcon(My.Resources._000wSSSus, rectSus2)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve2)
                    ElseIf AcidSus2 = False And AcidBem2 = True Then
                        GrafPont.DrawIcon(My.Resources._000wSSBem, rectSus2)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve2)
                    ElseIf AcidSus2 = False And AcidBem2 = False Then
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve2)
                    End If
                    ' The fourth note follows the same rule as the others: with both accidental
                    ' flags True it is skipped entirely.
                    If AcidSus3 = True And AcidBem3 = False Then
                        GrafPont.DrawIcon(My.Resources._000wSSSus, rectSus3)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve3)
                    ElseIf AcidSus3 = False And AcidBem3 = True Then
                        GrafPont.DrawIcon(My.Resources._000wSSBem, rectSus3)
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve3)
                    ElseIf AcidSus3 = False And AcidBem3 = False Then
                        GrafPont.DrawIcon(My.Resources._001nCSSemiBreve, rectSemiBreve3)
                    End If
                    PautaPictureBox.BackgroundImage = bmp
                    If ContRight > 0 Then
                        If (ContRight < MemMáxima - 1) Then
                            BitmapMemPautaInf(ContRight) = bmp
                            MemPautaInf = ContRight
                            lblChords(ndToques).Text = "MemPautaInfAcN= " & MemPautaInf
                        End If
                        If (ContRight >= MemMáxima - 1) Then
                            If (MemPautaInf < MemMáxima - 1) Then
                                MemPautaInf += 1
                                BitmapMemPautaInf(MemPautaInf) = bmp
                                lblChords(ndToques).Text = "MemPautaInfAcN= " & MemPautaInf
                            End If
                            ' Same collapse as in the three-note method: reaching MemMáxima - 1
                            ' keeps only the current image, in slot 0.
                            If MemPautaInf = MemMáxima - 1 Then
                                BitmapMemPautaInf(0) = bmp
                                For i = 1 To BitmapMemPautaInf.Count - 1
                                    BitmapMemPautaInf(i) = Nothing
                                Next
                                MemPautaInf = 0
                                lblChords(ndToques).Text = "MemPautaInfAcZ= " & MemPautaInf
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End With
        End Using
        If CoordenadaXInf > 500 Then
            FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXInf - 200, FlLayPanel.HorizontalScroll.Maximum)
        End If
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then
            FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        End If
        ' Reached when X is at or beyond the scroll Maximum, offering to clear the staff and start
        ' again.
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Maximum = False Then
            Dim resultmessage As MsgBoxResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ",
                            MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SE RESPONDER SIM VAI APAGAR A PAUTA")
            If resultmessage = MsgBoxResult.Yes Then
                ReconstruçãoDaPautaVazia()
            End If
        End If
    End Sub
#End Region
#Region "Module De Procedimentos De Criação E Instrumentação Do Teclado Para os Acordes"
    ''' <summary>
    ''' Builds the chord keyboard from labels in lblChordscKey, skipping index 0. numKeysWhite and
    ''' numKeysBlack decide each key's colour, size and position, and every key gets the same mouse
    ''' and keyboard handlers. Keys are placed left to right in index order, so the index sets
    ''' decide the layout.
    ''' </summary>
    Public Sub CreateChordsKeyBoard()

        Dim mSizeWhiteKey As New Size(22, 80)
        Dim mSizeBlackKey As New Size(12, 50)
        ' Both anchors are shifted down by 300 px when used, so keys sit at Y 700. Black keys
        ' start 5 px further left than white ones.
        Dim LocCKey As New Point(30, 400)
        Dim LocBKey As New Point(25, 400)
        Dim ContCx As Integer
        Dim j As Integer
        ' ContCx counts only white keys placed so far. A black key is positioned from the running
        ' total, so it lands just before the next white key.
        For j = 1 To lblChordscKey.Count - 1
            lblChordscKey(j) = New Label
            With lblChordscKey(j)
                .BorderStyle = BorderStyle.FixedSingle
                If numKeysWhite.Contains(j) Then
                    .Size = mSizeWhiteKey
                    .BackColor = Color.White
                    .Location = New Point(LocCKey.X + ContCx, LocCKey.Y + 300)
                    ' White keys are 22 px wide but step by 21, so neighbouring 1 px borders
                    ' overlap. For example, the first white key spans X 30 to 51 and the second
                    ' starts at 51. A black key after it starts at 25 + 21 = 46 and spans 46 to
                    ' 57, across that boundary.
                    ContCx += 21
                    .SendToBack()
                End If
                ' A label in neither index set keeps the default Label size and location, but it
                ' is still added and wired like the others.
                If numKeysBlack.Contains(j) Then
                    .BackColor = Color.Black
                    .Size = mSizeBlackKey
                    .Location = New Point(LocBKey.X + ContCx, LocBKey.Y + 300)
                End If
                Me.Controls.Add(lblChordscKey(j))
                ' Black keys are raised after being added so they draw over the white keys they
                ' overlap and take the clicks in that area.
                If numKeysBlack.Contains(j) Then
                    lblChordscKey(j).BringToFront()
                End If
                ' The same handlers serve every key; each one finds its key by looking up the
                ' sender in lblChordscKey.
                AddHandler .MouseDown, AddressOf lblChordscKey_MouseDown
                AddHandler .MouseUp, AddressOf lblChordscKey_MouseUp
                AddHandler .MouseMove, AddressOf lblChordscKey_MouseMove
                AddHandler .MouseLeave, AddressOf lblChordscKey_MouseLeave
                AddHandler .KeyDown, AddressOf lblChordsWithKey_KeyDown
                AddHandler .KeyUp, AddressOf lblChordsWithKey_KeyUp
            End With
        Next
    End Sub

    ''' <summary>
    ''' Plays and records a chord, or a single note, for the pressed key. The selected chord name
    ''' picks which keys above it to sound, gray and pass to the staff-placement routine. On Error
    ''' Resume Next means a failing step is skipped and the rest still runs. This covers an index
    ''' past the last key near the top of the keyboard, a CByte overflow, or a sender not found in
    ''' the array.
    ''' </summary>
    Private Sub lblChordscKey_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        ' The chord instrument is selected before any note is played.
        ChangeInstrumentChords(Instrument2InMemory)
        ' Advancing the shared X before anything is placed puts each press one note spacing to the
        ' right of the previous one.
        CoordenadaXInf = CoordenadaXInf + EspassamentoEntreNotas
        ' The key's index in lblChordscKey is its pitch position; Array.IndexOf gives -1 if the
        ' sender is not in the array.
        Dim TeclaInf As Integer = Array.IndexOf(lblChordscKey, sender)
        lblChordscKey(TeclaInf).BackColor = Color.Gray
        ' RelevantNotesN is the key N-1 places above the pressed one, counting black and white
        ' keys together; for example, RelevantNotes5 = TeclaInf + 4.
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
        RelevantNotes12 = TeclaInf + 11
        ' VerifyChordsExist chooses between chord mode and single-note mode.
        If VerifyChordsExist = True Then
            ' Each Case compares True against whether ChordsName equals a given NamedChords entry,
            ' so the first entry whose name matches runs. If no entry from 1 to 10 matches,
            ' nothing plays and only the pressed key turns gray.
            Select Case VerifyChordsExist
                ' Offsets 0, 4 and 7 above the pressed key; for example, key 10 plays keys 10, 14
                ' and 17 and places them as a three-note block.
                Case Is = (ChordsName = NamedChords(1))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes5), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8)
                ' Offsets 0, 5 and 8; key 10 gives 10, 15 and 18.
                Case Is = (ChordsName = NamedChords(2))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes6), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes9), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes6).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes6, RelevantNotes9)
                ' Offsets 0, 4 and 6; key 10 gives 10, 14 and 16.
                Case Is = (ChordsName = NamedChords(3))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes5), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes7), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes7)
                ' Offsets 0, 4, 7 and 9, the first entry with four notes, so the four-note
                ' placement is used; key 10 gives 10, 14, 17 and 19.
                Case Is = (ChordsName = NamedChords(4))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes5), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes10), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes10)
                ' Offsets 0, 4, 7 and 10; key 10 gives 10, 14, 17 and 20.
                Case Is = (ChordsName = NamedChords(5))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes5), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes11), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes5).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes11).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes5, RelevantNotes8, RelevantNotes11)
                ' Offsets 0, 3 and 7; key 10 gives 10, 13 and 17.
                Case Is = (ChordsName = NamedChords(6))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8)
                ' Offsets 0, 3 and 8; key 10 gives 10, 13 and 18.
                Case Is = (ChordsName = NamedChords(7))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes9), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes9).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes9)
                ' Offsets 0, 3 and 6; key 10 gives 10, 13 and 16.
                Case Is = (ChordsName = NamedChords(8))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes7), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes7).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesTernáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes7)
                ' Offsets 0, 3, 7 and 9, placed as a four-note block; key 10 gives 10, 13, 17 and
                ' 19.
                Case Is = (ChordsName = NamedChords(9))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes10), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes10).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8, RelevantNotes10)
                ' Offsets 0, 3, 7 and 10; key 10 gives 10, 13, 17 and 20.
                Case Is = (ChordsName = NamedChords(10))
                    PlayMusicalChords(CByte(RelevantNotes1), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes4), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes8), VolumeKey, Octave)
                    PlayMusicalChords(CByte(RelevantNotes11), VolumeKey, Octave)
                    lblChordscKey(RelevantNotes1).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes4).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes8).BackColor = Color.Gray
                    lblChordscKey(RelevantNotes11).BackColor = Color.Gray
                    AfixaçãoEmPautaAcordesQuaternáriosEmBloco(RelevantNotes1, RelevantNotes4, RelevantNotes8, RelevantNotes11)
            End Select
        ElseIf VerifyChordsExist = False Then
            DesignaçãoDaNotaPianoInf(CByte(TeclaInf))
            ObtençãoCoordenadaYInf(NotaChords, CoordenadaXInf)
            PlayMusicalChords(CByte(TeclaInf), VolumeKey, Octave)
        End If

        ' Marks that a key press was handled; it is set whichever branch ran, including when no
        ' chord name matched.
        TeclaInfIsClickid = True
    End Sub
#End Region
End Class
