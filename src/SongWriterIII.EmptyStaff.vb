' Maps piano note numbers to note names and paints the empty two-staff score used by the form. The
' two lookup functions treat a note number as a column index into MemóriaPauta. When Acidentes is
' "Sustenidos" they take the name from that column's Name, and when it is "Bemóis" from the row 3
' cell of that column, leaving the result in NotaChords or NotaChordsName. The three staff
' routines draw the same 30-line grid, bar lines and clefs onto a new bitmap sized by
' ComprimentoDaPauta and AlturaDaPauta, with spacing taken from PautaPictureBox. They differ only
' in where the picture goes: the picture box background plus the BitmapMemPauta slots, the
' background alone, or a clipboard paste into PautaRichTextBox.
Option Explicit On
Imports System.Runtime.InteropServices
Partial Public Class SongWriterIII
    Inherits Form

    ''' <summary>
    ''' Looks up a single note name. It returns True only when a column index equals PautaNoteInf.
    ''' Any other Acidentes value, or a number beyond the last column, leaves NotaChords unchanged
    ''' and returns the default False. The error path also returns False after its message box.
    ''' </summary>
    Public Function DesignaçãoDaNotaPianoInf(ByVal PautaNoteInf As Byte) As Boolean
        'Designação da Nota atingida ao tocar no Piano!!!!

        On Error GoTo DesignaçãoDaNotaPianoInf_exit:

        ' Holds the index of the column being visited. The match is on position, not on what the
        ' cell contains.
        Dim varColumn As Integer

        If Acidentes = "Sustenidos" Then
            'Designação da linha das Notas
            For Each cell As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                ' Walking row 2's cells only serves to visit each column index once. For example,
                ' PautaNoteInf = 12 matches the thirteenth column, whose ColumnIndex is 12.
                varColumn = cell.ColumnIndex
                If varColumn = PautaNoteInf Then
                    ' In sharp mode the name is the column's Name, so the column names must carry
                    ' the sharp spellings.
                    NotaChords = MemóriaPauta.Columns(varColumn).Name.ToString
                    ' Returning here stops the scan at the first match, so NotaChords holds
                    ' exactly one name.
                    Return True
                End If

            Next

        End If

        ' Checked only when the sharp branch did not return. With "Sustenidos" and no matching
        ' column, control still falls through to here, and because the test fails it goes on to
        ' Exit Function.
        If Acidentes = "Bemóis" Then

            For Each cell As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                varColumn = cell.ColumnIndex
                If varColumn = PautaNoteInf Then
                    ' In flat mode the name comes from row 3's cell value. An empty (Nothing)
                    ' value makes ToString raise an error, which jumps to the handler below.
                    NotaChords = MemóriaPauta.Rows(3).Cells(varColumn).Value.ToString
                    Return True
                End If

            Next
        End If


        ' Reached when no column matched or Acidentes was neither value; the function result is
        ' still False.
        Exit Function

' Target of On Error for any runtime error in the lookups, including a missing row 2 or row 3.
DesignaçãoDaNotaPianoInf_exit:
        ' ErrorToString adds the text of the error that was raised to the message.
        MsgBox("Detectado Erro na Function Designação da Nota  ....." & ErrorToString())
        Exit Function

    End Function

    ''' <summary>
    ''' Each matched note number writes its name into NotaChordsName(1 to 4), and a message box
    ''' shows each name found.
    ''' </summary>
    Public Function DesignaçãoDaNotaPianoInfChords(ByVal PautaNoteChords1 As Byte, ByVal PautaNoteChords2 As Byte, ByVal PautaNoteChords3 As Byte, ByVal PautaNoteChords4 As Byte) As Boolean
        'Designação dasVarias Notas atingidas ao tocar as Chords no Piano!!!!
        Dim NtChord As Integer() = {PautaNoteChords1, PautaNoteChords2, PautaNoteChords3, PautaNoteChords4}
        ' Reused for every visited column; each of the four chord notes is compared against it.
        Dim varColumn As Integer
        ' Runs 1 to 4 to fit NotaChordsName's one-based slots, while NtChord is read at i - 1.
        Dim i As Integer

        ' Set after NtChord is built. The Byte-to-Integer conversions in that array cannot fail,
        ' so nothing before this point needs the handler.
        On Error GoTo DesignaçãoDaNotaPianoInfChords_exit:

        ' Exactly one branch runs for a known Acidentes value. Any other value skips both branches
        ' and returns False.
        If Acidentes = "Sustenidos" Then
            'Designação da linha das Notas
            For Each cell As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                ' The column index is what gets compared with each chord note, as in the
                ' single-note lookup.
                varColumn = cell.ColumnIndex

                ' For each column, all four slots are checked, so duplicates fill several slots.
                ' Message boxes appear in ascending column order, not argument order. Example:
                ' notes 40, 36, 40, 43 fill slot 2 at column 36, then slots 1 and 3 at column 40,
                ' then slot 4 at column 43.
                For i = 1 To 4
                    ' A note number with no column of that index never matches, and its slot keeps
                    ' whatever name it held before this call.
                    If varColumn = NtChord(i - 1) Then
                        ' Sharp spelling from the column name, written into slot i, which keeps
                        ' the chord's argument order.
                        NotaChordsName(i) = MemóriaPauta.Columns(varColumn).Name.ToString
                        ' Each message box blocks until dismissed, so a four-note chord needs four
                        ' confirmations.
                        MsgBox("Tocou a nota :  " & NotaChordsName(i))
                    End If
                Next
            Next
            ' Returns True after the whole scan even if none of the four notes matched. Callers
            ' cannot tell a full match from a partial or empty one by this result.
            Return True

        End If

        ' Flat branch; it has the same loop shape but reads names from row 3 instead of column
        ' names.
        If Acidentes = "Bemóis" Then

            For Each cell As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                ' Same column-index comparison as the sharp branch.
                varColumn = cell.ColumnIndex

                For i = 1 To 4
                    If varColumn = NtChord(i - 1) Then
                        ' A Nothing cell in row 3 makes ToString fail, which sends control to the
                        ' error label. Slots written before the failure keep their new names.
                        NotaChordsName(i) = MemóriaPauta.Rows(3).Cells(varColumn).Value.ToString
                        MsgBox("Tocou a nota :  " & NotaChordsName(i))
                    End If
                Next
            Next
            ' As in the sharp branch, True does not mean every slot was filled.
            Return True
        End If


        ' Reached only when Acidentes matched neither value; the result is False.
        Exit Function
DesignaçãoDaNotaPianoInfChords_exit:
        ' After the message box the function returns False. Any slots already assigned are not
        ' rolled back.
        MsgBox("Detectado Erro na Function Designação da Nota  ....." & ErrorToString())
        Exit Function
    End Function

    ''' <summary>
    ''' Builds the blank score bitmap and installs it as PautaPictureBox's background. It also
    ''' stores that same bitmap in slot 0 of both BitmapMemPautaSup and BitmapMemPautaInf, and
    ''' resets both X coordinates to 20.
    ''' </summary>
    Public Sub CreatePanelPautaWithPictureBox()
        Dim varBitmap As Bitmap
        ' 14/06/2021 tento criar uma pauta mais larga e mais comprida para extrair informação para o rich text box e fazer a conversão para partitura

        varBitmap = New Bitmap(ComprimentoDaPauta, AlturaDaPauta)
        'Constrói o objecto Grafico
        varBitmap.MakeTransparent()
        ' The Using disposes only the Graphics object; the bitmap outlives it as the background
        ' image.
        Using g As Graphics = Graphics.FromImage(varBitmap)

            ' Definição do objecto Graphics
            With g
                Try
                    ' The division runs in floating point and is then rounded to Integer. Example:
                    ' a height of 600 gives 600 / 6 / 5 = 20, so line i sits at y = 20 * i, from
                    ' 20 down to 600.
                    Dim largura As Integer = PautaPictureBox.Height / 6 / 5
                    Dim largura5 As Integer = PautaPictureBox.Height / 6 / 5
                    Dim InicioColuna As Integer
                    Dim FinalColuna As Integer
                    Dim inicioxPauta As Integer
                    Dim finalxPauta As Integer
                    ' Records each line's y position by line number 1 to 30 (index 0 stays 0). Bar
                    ' lines and clefs are placed from these positions.
                    Dim coord(30) As Integer

                    For i = 1 To 30
                        inicioxPauta = 15
                        finalxPauta = PautaPictureBox.Width - 15
                        Dim FirstMeasureFont As New Font("Arial", 6)
                        ' The font height is used to centre each label vertically on its line.
                        Dim widthFirstMeasureString As Integer = FirstMeasureFont.Height

                        If i <= 5 Then
                            ' Traçar as linhas 1 a 5
                            InicioColuna = i * largura
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 5 And i <= 10 Then
                            ' Traçar as linhas 6 a 10
                            InicioColuna = i * largura
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 10 And i <= 15 Then
                            ' Traçar as linhas 11 a 15
                            InicioColuna = i * largura
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 15 And i <= 20 Then
                            ' Traçar as linhas 16 a 20
                            InicioColuna = i * largura5
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 20 And i <= 25 Then
                            ' Traçar as linhas 21 a 25
                            InicioColuna = i * largura5
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 25 And i <= 30 Then
                            ' Traçar as linhas 26 a 30
                            InicioColuna = i * largura5
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        End If
                        ' A fresh font is created and released on every pass, so none is left
                        ' undisposed.
                        FirstMeasureFont.Dispose()
                    Next i

                    ' Bar lines are drawn every 200 pixels, offset by the 15-pixel left margin.
                    ' Example: a width of 1000 gives bars at x = 15, 215, 415, 615, 815 and 1015.
                    For xLinha As Integer = 0 To PautaPictureBox.Width Step 200
                        inicioxPauta = 15 + xLinha
                        finalxPauta = inicioxPauta
                        ' desenho das linhas verticais da pauta, de 200 em 200
                        InicioColuna = coord(6)
                        ' Each bar spans from the top black line of the upper staff (coord 6) to
                        ' the bottom black line of the lower staff (coord 25), joining the two
                        ' staves.
                        FinalColuna = coord(25)
                        ' The first bar, and a last bar when the width is an exact multiple of
                        ' 200, is drawn twice one pixel apart to make it thicker.
                        If xLinha = 0 Or xLinha = PautaPictureBox.Width Then
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawLine(Pens.Black, inicioxPauta + 1, InicioColuna, finalxPauta + 1, FinalColuna)
                        Else
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                        End If

                    Next

                    ' CODIGO PARA ADICIONAR IMAGENS TREBLE CLEF , BASS CLEF
                    g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

                    ' The icon dimensions are read from the resources so the clefs can be centred
                    ' on their lines at their native size.
                    Dim HeightTrebleClef As Integer = My.Resources._000xSSClaveDeSol24x48.Height
                    Dim WidthTrebleClef As Integer = My.Resources._000xSSClaveDeSol24x48.Width
                    Dim HeightBassClef As Integer = My.Resources._000xSSClaveDeFa.Height
                    Dim WidthBassClef As Integer = My.Resources._000xSSClaveDeFa.Width

                    Dim Corner1 As New Point(15, coord(9) - HeightTrebleClef / 2)
                    Dim Size1 As New Size(WidthTrebleClef, HeightTrebleClef)

                    Dim TrebleClef As New Rectangle(Corner1, Size1)
                    g.DrawIcon(My.Resources._000xSSClaveDeSol24x48, TrebleClef)

                    Dim Corner2 As New Point(15, coord(22) - HeightBassClef / 2)
                    Dim Size2 As New Size(WidthBassClef, HeightBassClef)

                    Dim BassClef As New Rectangle(Corner2, Size2)
                    g.DrawIcon(My.Resources._000xSSClaveDeFa, BassClef)


                    ' Both coordinates are reset to 20 whenever a blank staff is drawn.
                    Me.CoordenadaXSup = 20
                    Me.CoordenadaXInf = 20
                    ' Assigned only if every drawing step above succeeded.
                    PautaPictureBox.BackgroundImage = varBitmap

                Catch ex As Exception
                End Try

            End With
        End Using
        ' Read back after the Using block. If drawing failed, the empty Catch leaves the previous
        ' background, and that older image is what gets stored below.
        varBitmap = PautaPictureBox.BackgroundImage

        ' Both slots hold the same bitmap object, so drawing on one is visible through the other.
        BitmapMemPautaSup(0) = varBitmap
        BitmapMemPautaInf(0) = varBitmap
    End Sub

    ''' <summary>
    ''' Redraws the same blank staff onto a new bitmap and sets it as PautaPictureBox's background.
    ''' Unlike CreatePanelPautaWithPictureBox, it leaves the BitmapMemPauta slots unchanged and
    ''' shows a message box on error.
    ''' </summary>
    Private Sub ReconstruçãoDaPautaVazia()
        Dim varBitmap As Bitmap

        varBitmap = New Bitmap(ComprimentoDaPauta, AlturaDaPauta)
        'Constrói o objecto Grafico
        varBitmap.MakeTransparent()
        Using g As Graphics = Graphics.FromImage(varBitmap)

            ' Definição do objecto Graphics
            With g
                Try
                    ' Same spacing rule as the first routine, so the redrawn grid lines up with
                    ' any stored bitmaps when the picture box size is unchanged.
                    Dim largura As Integer = PautaPictureBox.Height / 6 / 5
                    Dim largura5 As Integer = PautaPictureBox.Height / 6 / 5
                    Dim InicioColuna As Integer
                    Dim FinalColuna As Integer
                    Dim inicioxPauta As Integer
                    Dim finalxPauta As Integer
                    Dim coord(30) As Integer


                    For i = 1 To 30
                        inicioxPauta = 15
                        finalxPauta = PautaPictureBox.Width - 15
                        Dim FirstMeasureFont As New Font("Arial", 6)
                        Dim widthFirstMeasureString As Integer = FirstMeasureFont.Height

                        If i <= 5 Then
                            ' Traçar as linhas 1 a 5
                            InicioColuna = i * largura
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 5 And i <= 10 Then
                            ' Traçar as linhas 6 a 10
                            InicioColuna = i * largura
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 10 And i <= 15 Then
                            ' Traçar as linhas 11 a 15
                            InicioColuna = i * largura
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 15 And i <= 20 Then
                            ' Traçar as linhas 16 a 20
                            InicioColuna = i * largura5
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 20 And i <= 25 Then
                            ' Traçar as linhas 21 a 25
                            InicioColuna = i * largura5
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 25 And i <= 30 Then
                            ' Traçar as linhas 26 a 30
                            InicioColuna = i * largura5
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        End If
                        FirstMeasureFont.Dispose()
                    Next i

                    ' Same bar placement: every 200 pixels from x = 15, doubled at the start.
                    For xLinha As Integer = 0 To PautaPictureBox.Width Step 200
                        inicioxPauta = 15 + xLinha
                        finalxPauta = inicioxPauta
                        ' desenho das linhas verticais da pauta, de 200 em 200
                        InicioColuna = coord(6)
                        FinalColuna = coord(25)
                        If xLinha = 0 Or xLinha = PautaPictureBox.Width Then
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawLine(Pens.Black, inicioxPauta + 1, InicioColuna, finalxPauta + 1, FinalColuna)
                        Else
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                        End If

                    Next

                    ' CODIGO PARA ADICIONAR IMAGENS TREBLE CLEF , BASS CLEF
                    g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

                    Dim HeightTrebleClef As Integer = My.Resources._000xSSClaveDeSol24x48.Height
                    Dim WidthTrebleClef As Integer = My.Resources._000xSSClaveDeSol24x48.Width
                    Dim HeightBassClef As Integer = My.Resources._000xSSClaveDeFa.Height
                    Dim WidthBassClef As Integer = My.Resources._000xSSClaveDeFa.Width

                    Dim Corner1 As New Point(15, coord(9) - HeightTrebleClef / 2)
                    Dim Size1 As New Size(WidthTrebleClef, HeightTrebleClef)

                    Dim TrebleClef As New Rectangle(Corner1, Size1)
                    g.DrawIcon(My.Resources._000xSSClaveDeSol24x48, TrebleClef)

                    Dim Corner2 As New Point(15, coord(22) - HeightBassClef / 2)
                    Dim Size2 As New Size(WidthBassClef, HeightBassClef)

                    Dim BassClef As New Rectangle(Corner2, Size2)
                    g.DrawIcon(My.Resources._000xSSClaveDeFa, BassClef)


                    Me.CoordenadaXSup = 20
                    Me.CoordenadaXInf = 20
                    ' Replaces the background without disposing the previous image.
                    PautaPictureBox.BackgroundImage = varBitmap




                Catch ex As Exception
                    ' The full exception text, including the stack trace, is shown. The background
                    ' is left as it was if the failure came before the assignment.
                    MsgBox(ex.ToString)
                End Try

            End With
        End Using


    End Sub
    ''' <summary>
    ''' Draws the same blank staff but sends it into PautaRichTextBox through the clipboard rather
    ''' than to the picture box.
    ''' </summary>
    Private Sub ReconstruçãoDaPautaVaziaParaRichText()
        Dim varBitmap As Bitmap

        varBitmap = New Bitmap(ComprimentoDaPauta, AlturaDaPauta)
        'Constrói o objecto Grafico
        varBitmap.MakeTransparent()
        Using g As Graphics = Graphics.FromImage(varBitmap)

            ' Definição do objecto Graphics
            With g
                Try
                    ' Spacing still comes from PautaPictureBox, so the pasted image matches the
                    ' on-screen staff's proportions, not the rich text box's size.
                    Dim largura As Integer = PautaPictureBox.Height / 6 / 5
                    Dim largura5 As Integer = PautaPictureBox.Height / 6 / 5
                    Dim InicioColuna As Integer
                    Dim FinalColuna As Integer
                    Dim inicioxPauta As Integer
                    Dim finalxPauta As Integer
                    Dim coord(30) As Integer


                    For i = 1 To 30
                        inicioxPauta = 15
                        finalxPauta = PautaPictureBox.Width - 15
                        Dim FirstMeasureFont As New Font("Arial", 6)
                        Dim widthFirstMeasureString As Integer = FirstMeasureFont.Height

                        If i <= 5 Then
                            ' Traçar as linhas 1 a 5
                            InicioColuna = i * largura
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 5 And i <= 10 Then
                            ' Traçar as linhas 6 a 10
                            InicioColuna = i * largura
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 10 And i <= 15 Then
                            ' Traçar as linhas 11 a 15
                            InicioColuna = i * largura
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 15 And i <= 20 Then
                            ' Traçar as linhas 16 a 20
                            InicioColuna = i * largura5
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 20 And i <= 25 Then
                            ' Traçar as linhas 21 a 25
                            InicioColuna = i * largura5
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        ElseIf i > 25 And i <= 30 Then
                            ' Traçar as linhas 26 a 30
                            InicioColuna = i * largura5
                            FinalColuna = InicioColuna
                            .DrawLine(Pens.WhiteSmoke, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawString(Str(Math.Abs(Val(i - 16))), FirstMeasureFont, Brushes.Brown, -1, InicioColuna - widthFirstMeasureString / 2)
                            coord(i) = InicioColuna
                        End If
                        FirstMeasureFont.Dispose()
                    Next i

                    ' Same bar placement: every 200 pixels from x = 15, doubled at the start.
                    For xLinha As Integer = 0 To PautaPictureBox.Width Step 200
                        inicioxPauta = 15 + xLinha
                        finalxPauta = inicioxPauta
                        ' desenho das linhas verticais da pauta, de 200 em 200
                        InicioColuna = coord(6)
                        FinalColuna = coord(25)
                        If xLinha = 0 Or xLinha = PautaPictureBox.Width Then
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                            .DrawLine(Pens.Black, inicioxPauta + 1, InicioColuna, finalxPauta + 1, FinalColuna)
                        Else
                            .DrawLine(Pens.Black, inicioxPauta, InicioColuna, finalxPauta, FinalColuna)
                        End If

                    Next

                    ' CODIGO PARA ADICIONAR IMAGENS TREBLE CLEF , BASS CLEF

                    g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

                    Dim HeightTrebleClef As Integer = My.Resources._000xSSClaveDeSol24x48.Height
                    Dim WidthTrebleClef As Integer = My.Resources._000xSSClaveDeSol24x48.Width
                    Dim HeightBassClef As Integer = My.Resources._000xSSClaveDeFa.Height
                    Dim WidthBassClef As Integer = My.Resources._000xSSClaveDeFa.Width

                    Dim Corner1 As New Point(15, coord(9) - HeightTrebleClef / 2)
                    Dim Size1 As New Size(WidthTrebleClef, HeightTrebleClef)

                    Dim TrebleClef As New Rectangle(Corner1, Size1)
                    g.DrawIcon(My.Resources._000xSSClaveDeSol24x48, TrebleClef)

                    Dim Corner2 As New Point(15, coord(22) - HeightBassClef / 2)
                    Dim Size2 As New Size(WidthBassClef, HeightBassClef)

                    Dim BassClef As New Rectangle(Corner2, Size2)
                    g.DrawIcon(My.Resources._000xSSClaveDeFa, BassClef)


                    Me.CoordenadaXSup = 20
                    Me.CoordenadaXInf = 20
                    ' Replaces whatever the user had on the clipboard with this bitmap.
                    Clipboard.SetImage(varBitmap)
                    ' The image is inserted at the rich text box's caret, replacing any selected
                    ' text there.
                    PautaRichTextBox.Paste()

                Catch ex As Exception
                End Try

            End With
        End Using
        ' Runs after the Try, so the bitmap is disposed whether or not drawing or pasting
        ' succeeded.
        varBitmap.Dispose()


    End Sub

End Class
