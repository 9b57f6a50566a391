' Draws a grand staff into the background image of PautaPictureBox and places whole-note icons on
' it. CriarPautaSuperiorBitmap paints 30 evenly spaced lines, bar lines and two clefs, then stores
' the blank image in slot 0 of the upper and lower snapshot arrays. The ObtençãoCoordenada
' functions turn a note name into a Y value through the MemóriaPauta grid and pass X and Y to a
' ColocaçãoEmPauta method. That method draws onto a copy of the current background, saves the copy
' as a snapshot in a slot derived from X, and scrolls FlLayPanel. The staff must be built first,
' because each placement copies whatever PautaPictureBox.BackgroundImage holds.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Media

Partial Public Class SongWriterIII
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both placement methods read and set its HorizontalScroll outside their Try blocks, so it
    ''' must be assigned before any note is placed.
    ''' </summary>
    Private Property FlLayPanel As FlowLayoutPanel

    ''' <summary>
    ''' Has an event-handler signature so it can be wired to an event, but it ignores both arguments
    ''' and reads only form state.
    ''' </summary>
    Sub CriarPautaSuperiorBitmap(Sender As Object, e As System.EventArgs)

        Dim BitmapReduzidoAoTamanhoDaPauta As Bitmap = New Bitmap(PautaPictureBox.BackgroundImage, ComprimentoDaPauta, AlturaDaPauta / 2)
        ' The canvas is full staff height and width, and 32-bit ARGB so that undrawn areas can
        ' stay transparent.
        Dim PictureBmpG As Bitmap = New Bitmap(ComprimentoDaPauta, AlturaDaPauta, Imaging.PixelFormat.Format32bppArgb)

        PictureBmpG.MakeTransparent()

        Dim gPictureBmp As Graphics = Graphics.FromImage(PictureBmpG)

        With gPictureBmp
            Try

                Dim EspaçoEntreLinhas As Integer = PautaPictureBox.Height / 6 / 5
                Dim ResolucaoDoTom As Integer = PautaPictureBox.Height / 6 / 5

                Dim XInicioPauta As Integer
                Dim XFimPauta As Integer
                Dim y As Integer
                Dim YFimPauta As Integer
                ' Indexed by line number 1 to 30 in column 1. Row 0 and column 0 are never
                ' written.
                Dim MapaPautaY As Integer(,) = New Integer(30, 1) {}

                'Desenho das Linhas Da Pauta Inferir+Superior+Canonica

                For i = 1 To 30

                    ' Lines leave a 15 px margin at both sides. The left margin holds the number
                    ' labels.
                    XInicioPauta = 15
                    XFimPauta = PautaPictureBox.Width - 15

                    ' A new font is created on every pass and disposed at the end of that pass.
                    Dim F As Font = New Font("Arial", 6, FontStyle.Regular)
                    Dim Alt As Integer = F.Height

                    If i <= 5 Then
                        y = i * EspaçoEntreLinhas
                        YFimPauta = y

                        .DrawLine(Pens.WhiteSmoke, XInicioPauta, y, XFimPauta, YFimPauta)
                        .DrawString(Str(Abs(Val(i - 16))), F, Brushes.Brown, -1, y - Alt / 2)
                        ' The recorded Y values place the bar lines and the clefs further down.
                        MapaPautaY(i, 1) = y

                    ElseIf i > 5 And i <= 10 Then
                        y = i * EspaçoEntreLinhas
                        YFimPauta = y

                        .DrawLine(Pens.Black, XInicioPauta, y, XFimPauta, YFimPauta)
                        .DrawString(Str(Abs(Val(i - 16))), F, Brushes.Brown, -1, y - Alt / 2)
                        MapaPautaY(i, 1) = y

                    ElseIf i > 10 And i <= 15 Then
                        y = i * EspaçoEntreLinhas
                        YFimPauta = y

                        .DrawLine(Pens.WhiteSmoke, XInicioPauta, y, XFimPauta, YFimPauta)
                        .DrawString(Str(Abs(Val(i - 16))), F, Brushes.Brown, -1, y - Alt / 2)
                        MapaPautaY(i, 1) = y

                        'Pauta Inferior'
                    ElseIf i > 15 And i <= 20 Then
                        y = i * ResolucaoDoTom
                        YFimPauta = y

                        .DrawLine(Pens.WhiteSmoke, XInicioPauta, y, XFimPauta, YFimPauta)
                        .DrawString(Str(Abs(Val(i - 16))), F, Brushes.Brown, -1, y - Alt / 2)
                        MapaPautaY(i, 1) = y

                    ElseIf i > 20 And i <= 25 Then
                        y = i * ResolucaoDoTom
                        YFimPauta = y

                        .DrawLine(Pens.Black, XInicioPauta, y, XFimPauta, YFimPauta)
                        .DrawString(Str(Abs(Val(i - 16))), F, Brushes.Brown, -1, y - Alt / 2)
                        MapaPautaY(i, 1) = y
                    ElseIf i > 25 And i <= 30 Then
                        y = i * ResolucaoDoTom
                        YFimPauta = y

                        .DrawLine(Pens.WhiteSmoke, XInicioPauta, y, XFimPauta, YFimPauta)
                        .DrawString(Str(Abs(Val(i - 16))), F, Brushes.Brown, -1, y - Alt / 2)
                        MapaPautaY(i, 1) = y
                    End If
                    F.Dispose()

                Next

                'Desenho das barras da pauta

                Dim XBarraPauta As Integer
                Dim YBarraPauta1, YBarraPauta2 As Integer

                For n = 0 To PautaPictureBox.Width Step 200
                    XBarraPauta = 15 + n
                    YBarraPauta1 = MapaPautaY(6, 1)
                    YBarraPauta2 = MapaPautaY(25, 1)

                    ' The first bar is doubled to 2 px. The closing bar is doubled only when the
                    ' width is an exact multiple of 200, since n moves in steps of 200.
                    If n = 0 Or n = PautaPictureBox.Width Then
                        .DrawLine(Pens.Black, XBarraPauta, YBarraPauta1, XBarraPauta, YBarraPauta2)
                        .DrawLine(Pens.Black, XBarraPauta + 1, YBarraPauta1, XBarraPauta + 1, YBarraPauta2)
                    Else
                        .DrawLine(Pens.Black, XBarraPauta, YBarraPauta1, XBarraPauta, YBarraPauta2)
                    End If

                Next

                'Colocação da Clave de Fa//Colocação da Clave de Sol
                .CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

                Dim AlturaClaveSol As Integer = My.Resources._000xSSClaveDeSol24x48.Height
                Dim ComprimentoClaveSol As Integer = My.Resources._000xSSClaveDeSol24x48.Width

                Dim AlturaClaveFa As Integer = My.Resources._000xSSClaveDeFa.Height
                Dim ComprimentoClaveFa As Integer = My.Resources._000xSSClaveDeFa.Width

                Dim PontoPosiçãoClaveSol = New Point(15, MapaPautaY(9, 1) - AlturaClaveSol / 2)
                Dim TamanhoPosiçãoClaveSol = New Size(ComprimentoClaveSol, AlturaClaveSol)
                Dim RectPosiçãoClaveSol As Rectangle = New Rectangle(PontoPosiçãoClaveSol, TamanhoPosiçãoClaveSol)
                .DrawIcon(My.Resources._000xSSClaveDeSol24x48, RectPosiçãoClaveSol)

                Dim PontoPosiçãoClaveFa = New Point(15, MapaPautaY(22, 1) - AlturaClaveFa / 2)
                Dim TamanhoPosiçãoClaveFa = New Size(ComprimentoClaveFa, AlturaClaveFa)
                Dim RectPosiçãoClaveFa As Rectangle = New Rectangle(PontoPosiçãoClaveFa, TamanhoPosiçãoClaveFa)
                .DrawIcon(My.Resources._000xSSClaveDeFa, RectPosiçãoClaveFa)

                ' Both horizontal cursors restart at 20 whenever the staff is rebuilt.
                CoordenadaXSup = 20
                CoordenadaXInf = 20
                ' Later placements copy this image, so it is the base for every note drawn
                ' afterwards.
                PautaPictureBox.BackgroundImage = PictureBmpG


            Catch ex As Exception
            Finally
                ' The Graphics object is released whether or not drawing failed. The Catch above
                ' discards any exception without a message.
                .Dispose()
            End Try
        End With

        'INICIAR SÓ COM O BACKGROUNDIMAGE
        PictureBmpG = PautaPictureBox.BackgroundImage

        ' Both arrays now refer to the same bitmap object in slot 0, the empty-staff state. If
        ' drawing failed before the background was replaced, this is whatever background was there
        ' before.
        BitmapMemPautaSup(0) = PictureBmpG
        BitmapMemPautaInf(0) = PictureBmpG
        BitmapReduzidoAoTamanhoDaPauta.Dispose()

    End Sub
    ''' <summary>
    ''' Looks up the upper-staff Y value for a note name and draws the note at the given X. It
    ''' returns True when a match is found and drawn, and False otherwise.
    ''' </summary>
    Function ObtençãoCoordenadaYSup(NotaSolo As String, CoordenadaXSup As Integer) As Boolean

        ' On any runtime error it shows the message and ends. The function then returns the
        ' Boolean default, False.
        On Error GoTo PontoDeParagemObtençãoCoordenadaYSup
        With Me
            Dim NotaSoloEmCausaSup As String
            ' .NotaSolo here is the form's member, reached through With Me, not the parameter of
            ' the same name.
            NotaSoloEmCausaSup = .NotaSolo

            ' Only the first character is checked: "#" means sharp and lowercase "b" means flat.
            ' Both flags are form fields and can never both be True, so exactly one of the three
            ' lookups below runs.
            If Mid(NotaSoloEmCausaSup, 1, 1) = "#" Then
                .AcidSustenido = True
            Else
                .AcidSustenido = False
            End If

            If Mid(NotaSoloEmCausaSup, 1, 1) = "b" Then
                .AcidBemol = True
            Else
                .AcidBemol = False
            End If

            Dim NameMemória As String
            Dim IndexMemória As Integer

            ' Sharp names are matched against column Names, and the upper-staff Y value is in row
            ' 1 of the matching column.
            If .AcidSustenido = True And .AcidBemol = False Then

                For Each Col As DataGridViewColumn In MemóriaPauta.Columns
                    NameMemória = Col.Name
                    If NameMemória = NotaSoloEmCausaSup Then
                        IndexMemória = Col.Index
                        ' The cell's Object value is converted to Integer. A non-numeric value
                        ' raises an error, which goes to the handler.
                        Dim CoordenadaY1 As Integer = MemóriaPauta.Rows(1).Cells(IndexMemória).Value
                        CoordenadaYSup = CoordenadaY1

                        ' The form's accidental flags are passed by value, so the placement method
                        ' chooses which icon to draw from them.
                        ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup, CoordenadaY1, AcidSustenido, AcidBemol)
                        Return True
                    End If
                Next


            End If

            ' Flat spellings are cell values in row 3, and their upper-staff Y value is in row 4
            ' of the same column. A row-3 cell with no value makes ToString fail, which goes to
            ' the handler.
            If .AcidBemol = True And .AcidSustenido = False Then

                For Each Cel As DataGridViewCell In MemóriaPauta.Rows(3).Cells
                    NameMemória = Cel.Value.ToString
                    If NameMemória = NotaSoloEmCausaSup Then
                        IndexMemória = Cel.ColumnIndex
                        Dim CoordenadaY1 As Integer = MemóriaPauta.Rows(4).Cells(IndexMemória).Value
                        CoordenadaYSup = CoordenadaY1

                        ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup, CoordenadaY1, AcidSustenido, AcidBemol)
                        Return True
                    End If
                Next

            End If

            ' Natural notes use the same column-name lookup and row 1 as sharps.
            If .AcidBemol = False And .AcidSustenido = False Then

                For Each Col As DataGridViewColumn In MemóriaPauta.Columns
                    NameMemória = Col.Name
                    If NameMemória = NotaSoloEmCausaSup Then
                        IndexMemória = Col.Index
                        Dim CoordenadaY1 As Integer = MemóriaPauta.Rows(1).Cells(IndexMemória).Value
                        CoordenadaYSup = CoordenadaY1

                        ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup, CoordenadaY1, AcidSustenido, AcidBemol)
                        Return True
                    End If
                Next

            End If

        End With

        ' No match: nothing is drawn and CoordenadaYSup keeps its earlier value.
        Return False

' Reached only through On Error. After the message box, the function returns False.
PontoDeParagemObtençãoCoordenadaYSup:
        MsgBox("Detectado um erro na Function ObtençãoCoordenadaYSup...." & ErrorToString())
    End Function


    ''' <summary>
    ''' Lower-staff counterpart of ObtençãoCoordenadaYSup. It reads the form's NotaChords member and
    ''' takes Y from row 2, or from row 5 for flats.
    ''' </summary>
    Private Function ObtençãoCoordenadaYInf(NotaChords As String, CoordenadaXInf As Integer) As Boolean
        On Error GoTo PontoDeParagemObtençãoCoordenadaYInf
        With Me
            Dim NotaChordsEmCausaInf As String
            NotaChordsEmCausaInf = .NotaChords
            If Mid(NotaChordsEmCausaInf, 1, 1) = "#" Then
                .AcidSustenido = True
            Else
                .AcidSustenido = False
            End If
            If Mid(NotaChordsEmCausaInf, 1, 1) = "b" Then
                .AcidBemol = True
            Else
                .AcidBemol = False
            End If
            Dim NameMemória As String
            Dim IndexMemória As Integer
            If .AcidSustenido = True And .AcidBemol = False Then
                For Each Col As DataGridViewColumn In MemóriaPauta.Columns
                    NameMemória = Col.Name
                    If NameMemória = NotaChordsEmCausaInf Then
                        IndexMemória = Col.Index
                        ' Row 2 holds the lower-staff Y value for sharp and natural names.
                        Dim CoordenadaY2 As Integer = MemóriaPauta.Rows(2).Cells(IndexMemória).Value
                        CoordenadaYInf = CoordenadaY2
                        ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, CoordenadaY2, AcidSustenido, AcidBemol)
                        Return True
                    End If
                Next
            End If
            If .AcidBemol = True And .AcidSustenido = False Then
                For Each Cel As DataGridViewCell In MemóriaPauta.Rows(3).Cells
                    NameMemória = Cel.Value.ToString
                    If NameMemória = NotaChordsEmCausaInf Then
                        IndexMemória = Cel.ColumnIndex
                        ' Row 5 holds the lower-staff Y value for flats that match a row-3
                        ' spelling.
                        Dim CoordenadaY2 As Integer = MemóriaPauta.Rows(5).Cells(IndexMemória).Value
                        CoordenadaYInf = CoordenadaY2
                        ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, CoordenadaY2, AcidSustenido, AcidBemol)
                        Return True
                    End If
                Next
            End If
            If .AcidBemol = False And .AcidSustenido = False Then
                For Each Col As DataGridViewColumn In MemóriaPauta.Columns
                    NameMemória = Col.Name
                    If NameMemória = NotaChordsEmCausaInf Then
                        IndexMemória = Col.Index
                        Dim CoordenadaY2 As Integer = MemóriaPauta.Rows(2).Cells(IndexMemória).Value
                        CoordenadaYInf = CoordenadaY2

                        ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, CoordenadaY2, AcidSustenido, AcidBemol)
                        Return True
                    End If
                Next
            End If
        End With
        ' No match: nothing is drawn and CoordenadaYInf is unchanged.
        Return False
PontoDeParagemObtençãoCoordenadaYInf:

        MsgBox("Detectado um erro na Function ObtençãoCoordenadaYInf...." & ErrorToString())
    End Function

    ''' <summary>
    ''' Draws up to four chord notes at one X on the lower staff. It returns True if at least one
    ''' note is found.
    ''' </summary>
    Private Function ObtençãoCoordenadaYInfChords(NotaChordsName As String(), CoordenadaXInf As Integer) As Boolean

        On Error GoTo PontoDeParagemObtençãoCoordenadaYInfChords
        With Me

            ' Only indices 1 to 4 are read, and index 0 is ignored. An array with fewer than five
            ' elements raises an index error, which the handler reports.
            For ni As Integer = 1 To 4 Step 1

                ' Empty entries are skipped. A chord of two notes can leave indices 3 and 4 as
                ' Nothing.
                If Not IsNothing(NotaChordsName(ni)) Then
                    Dim NotaChordsEmCausaInf As String
                    NotaChordsEmCausaInf = NotaChordsName(ni)
                    If Mid(NotaChordsEmCausaInf, 1, 1) = "#" Then
                        ' The form flags are set again for each note. After the loop they describe
                        ' the last note examined.
                        .AcidSustenido = True
                    Else
                        .AcidSustenido = False
                    End If
                    If Mid(NotaChordsEmCausaInf, 1, 1) = "b" Then
                        .AcidBemol = True
                    Else
                        .AcidBemol = False
                    End If
                    Dim NameMemória As String
                    Dim IndexMemória As Integer
                    ' As in ObtençãoCoordenadaYInf, sharps and naturals take Y from row 2, and flats
                    ' are matched in row 3 and take Y from row 5. Every note found is drawn.
                    If .AcidSustenido = True And .AcidBemol = False Then
                        For Each Col As DataGridViewColumn In MemóriaPauta.Columns
                            NameMemória = Col.Name
                            If NameMemória = NotaChordsEmCausaInf Then
                                IndexMemória = Col.Index
                                Dim CoordenadaY2 As Integer = MemóriaPauta.Rows(2).Cells(IndexMemória).Value
                                ' After the loop, CoordenadaYInf holds the Y value of the last
                                ' note drawn.
                                CoordenadaYInf = CoordenadaY2
                                ' Every note gets the same X, so the notes stack vertically. Each
                                ' call copies a background that already contains the notes drawn
                                ' before it, and saves that copy in the same snapshot slot.
                                ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, CoordenadaY2, AcidSustenido, AcidBemol)
                                ' The search goes on with the next entry, so every chord note is drawn.
                                ObtençãoCoordenadaYInfChords = True
                                Exit For
                            End If
                        Next
                    End If
                    If .AcidBemol = True And .AcidSustenido = False Then
                        For Each Cel As DataGridViewCell In MemóriaPauta.Rows(3).Cells
                            NameMemória = Cel.Value.ToString
                            If NameMemória = NotaChordsEmCausaInf Then
                                IndexMemória = Cel.ColumnIndex
                                Dim CoordenadaY2 As Integer = MemóriaPauta.Rows(5).Cells(IndexMemória).Value
                                CoordenadaYInf = CoordenadaY2
                                ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, CoordenadaY2, AcidSustenido, AcidBemol)
                                ObtençãoCoordenadaYInfChords = True
                                Exit For
                            End If
                        Next
                    End If
                    If .AcidBemol = False And .AcidSustenido = False Then
                        For Each Col As DataGridViewColumn In MemóriaPauta.Columns
                            NameMemória = Col.Name
                            If NameMemória = NotaChordsEmCausaInf Then
                                IndexMemória = Col.Index
                                Dim CoordenadaY2 As Integer = MemóriaPauta.Rows(2).Cells(IndexMemória).Value
                                CoordenadaYInf = CoordenadaY2
                                ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, CoordenadaY2, AcidSustenido, AcidBemol)
                                ObtençãoCoordenadaYInfChords = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next

        End With
        ' Returns the value built up in the function's name, which is False unless some note was
        ' found.
        Return ObtençãoCoordenadaYInfChords
PontoDeParagemObtençãoCoordenadaYInfChords:
        ' Reached only on error. The message is shown and the function returns False.
        MsgBox("Detectado um erro na Function ObtençãoCoordenadaYInfChords...." & ErrorToString())
    End Function
    ''' <summary>
    ''' Draws a whole note, with its accidental if any, onto a copy of the staff image. It then
    ''' saves that copy as an upper-staff snapshot and adjusts the scroll position.
    ''' </summary>
    Sub ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup As Integer, CoordenadaY1 As Integer, AcidSustenido As Boolean, AcidBemol As Boolean)

        ' The icons' own heights are used to centre the note and the accidental on the Y value.
        Dim AlturaDaNota As Integer = My.Resources._001nCSSemiBreve.Height
        Dim AlturaNotaSus As Integer = My.Resources._000wSSSus.Height

        'Definição dos pontos e das dimensões da Nota Semibreve
        Dim PontoPosiçãoSemibreve = New Point(CoordenadaXSup + EspassamentoEntreNotas, CoordenadaY1 - AlturaDaNota / 2)
        ' The accidental's box starts 5 px left of the note head's box, so it sits just before the
        ' note.
        Dim PontoPosiçãoSus = New Point(CoordenadaXSup + EspassamentoEntreNotas - 5, CoordenadaY1 - AlturaNotaSus / 2)

        ' The icons are drawn at these fixed sizes, whatever their native sizes.
        Dim TamanhoNota = New Size(24, 32)
        Dim TamanhoNotaSus = New Size(20, 20)

        Dim RectCoordenadaXY As Rectangle = New Rectangle(PontoPosiçãoSemibreve, TamanhoNota)

        Dim RectSus As Rectangle = New Rectangle(PontoPosiçãoSus, TamanhoNotaSus)

        ' The snapshot slot grows by one every 20 px past X = 40. For example, X = 60 gives 1, and
        ' X = 70 gives 1.5, which rounds to 2. X = 40 or less gives 0 or below, so no snapshot is
        ' saved.
        Dim ItSup As Integer = (CoordenadaXSup - 40) / 20 ' O X já é um ponto de origem

        ' The current background is copied into a new bitmap, so earlier images in the snapshot
        ' arrays stay as they were.
        Dim PictureBoxSuperiorG As Bitmap = New Bitmap(PautaPictureBox.BackgroundImage) 'Como Se executa a criação sobre a anterior o Picture Anterior precisa ser o fundo

        Dim gPictureBoxSuperior As Graphics = Graphics.FromImage(PictureBoxSuperiorG)

        'A PictureBoxSuperiorG  que é um bitmap preenchido que corresponderá ao objeto que vamos atribuir à coordenada
        '________________IMPRESSÃO NA PAUTA ______________________
        With gPictureBoxSuperior
            Try
                .SmoothingMode = SmoothingMode.HighQuality
                .CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                'Desenho Real Da Bola Sobre o BitMap

                If AcidSustenido = True And AcidBemol = False Then
                    ' The accidental is drawn before the note head, so the head is painted over
                    ' any overlap.
                    .DrawIcon(My.Resources._000wSSSus, RectSus)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectCoordenadaXY)
                    ' Only the parameter is cleared, not the form field. Because of this, the
                    ' plain-note block below also runs after this branch.
                    AcidSustenido = False
                End If
                If AcidBemol = True And AcidSustenido = False Then
                    gPictureBoxSuperior.DrawIcon(My.Resources._000wSSBem, RectSus)
                    gPictureBoxSuperior.DrawIcon(My.Resources._001nCSSemiBreve, RectCoordenadaXY)

                    AcidBemol = False
                End If
                ' Runs for plain notes, and also after either accidental branch above, because
                ' each one clears its flag.
                If AcidSustenido = False And AcidBemol = False Then

                    gPictureBoxSuperior.DrawIcon(My.Resources._001nCSSemiBreve, RectCoordenadaXY)
                End If

                ' Shows the note box's top-left corner, because & binds looser than + and -. For X
                ' = 60, a spacing of 20, Y = 180 and an icon height of 32, it shows "80X164".
                LabelInfo2.Text = CoordenadaXSup + EspassamentoEntreNotas & "X" & CoordenadaY1 - AlturaDaNota / 2

                ' Making the copy the new background means the next note is drawn on top of this
                ' one.
                PautaPictureBox.BackgroundImage = PictureBoxSuperiorG

                'Impresão e registo em memória do Superior Image em objeto PictureBoox

                If ItSup > 0 Then
                    ' Slots below MemMáxima − 1 are written directly at the X-derived index.
                    If ItSup < MemMáxima - 1 Then
                        BitmapMemPautaSup(ItSup) = PictureBoxSuperiorG
                        MemPautaSup = ItSup
                        lblChords(12).Text = "MemPautaSupN= " & MemPautaSup
                    End If
                    ' From MemMáxima − 1 onward, the counter advances by one slot per note instead
                    ' of following X.
                    If ItSup >= MemMáxima - 1 Then
                        If MemPautaSup < MemMáxima - 1 Then
                            MemPautaSup = MemPautaSup + 1
                            BitmapMemPautaSup(MemPautaSup) = PictureBoxSuperiorG
                            lblChords(12).Text = "MemPautaSupN= " & MemPautaSup
                        End If
                        ' When the counter reaches the last slot, the current image becomes the
                        ' new base in slot 0 and every other slot is cleared. For example, with
                        ' MemMáxima = 10, the counter goes from 8 to 9, slot 9 is written, then it
                        ' resets to 0 and slot 9 is cleared again.
                        If MemPautaSup = MemMáxima - 1 Then
                            BitmapMemPautaSup(0) = PictureBoxSuperiorG
                            ' Clears up to the array's real length, which does not depend on
                            ' MemMáxima.
                            For i = 1 To System.Linq.Enumerable.Count(BitmapMemPautaSup) - 1
                                BitmapMemPautaSup(i) = Nothing
                            Next
                            MemPautaSup = 0 'Passamos o Valor da Memória ao inicio'
                            lblChords(12).Text = "MemPautaSupAZ= " & MemPautaSup
                            'E é preciso limpar as restantes porque antes já foram preenchidas
                        End If
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                gPictureBoxSuperior.Dispose()
            End Try

        End With


        ' For example, X = 700 with a scroll Maximum of 2000 scrolls to 500.
        If CoordenadaXSup > 500 Then
            ' This keeps the new note about 200 pixels from the left edge. Past the end of the
            ' staff the scroll stops at its Maximum.
            FlLayPanel.HorizontalScroll.Value = Min(CoordenadaXSup - 200, FlLayPanel.HorizontalScroll.Maximum)
        End If
        ' The view comes back to the upper staff's note when it lies left of it.
        If CoordenadaXSup < FlLayPanel.HorizontalScroll.Value Then
            FlLayPanel.HorizontalScroll.Value = CoordenadaXSup
        End If

        ' The prompt appears when the note's X reaches the scroll Maximum. OK rebuilds the empty
        ' staff. Cancel leaves the image and the snapshots as they are.
        If CoordenadaXSup >= FlLayPanel.HorizontalScroll.Maximum Then
            Dim Resp As MsgBoxResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.OkCancel, "SE RESPONDER SIM VAI APAGAR A PAUTA")
            If Resp = MsgBoxResult.Ok Then
                ReconstruçãoDaPautaVazia()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Lower-staff counterpart of ColocaçãoEmPautaWithPictureBoxPSup. It uses the same geometry,
    ''' writes to BitmapMemPautaInf and MemPautaInf, and follows the same scroll rules.
    ''' </summary>
    Sub ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf As Integer, CoordenadaY2 As Integer, AcidSustenido As Boolean, AcidBemol As Boolean)

        Dim AlturaDaNota As Integer = My.Resources._001nCSSemiBreve.Height
        Dim AlturaNotaSus As Integer = My.Resources._000wSSSus.Height

        'Definição dos pontos e das dimensões da Nota Semibreve
        Dim PontoPosiçãoSemibreve = New Point(CoordenadaXInf + EspassamentoEntreNotas, CoordenadaY2 - AlturaDaNota / 2)

        Dim PontoPosiçãoSus = New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CoordenadaY2 - AlturaNotaSus / 2)

        Dim TamanhoNota = New Size(24, 32)
        Dim TamanhoNotaSus = New Size(20, 20)

        Dim RectCoordenadaXY As Rectangle = New Rectangle(PontoPosiçãoSemibreve, TamanhoNota)

        Dim RectSus As Rectangle = New Rectangle(PontoPosiçãoSus, TamanhoNotaSus)


        ' Same slot formula as the upper staff: X = 60 gives slot 1, and X = 40 or less saves no
        ' snapshot.
        Dim ItInf As Integer = (CoordenadaXInf - 40) / 20 ' O X já é um ponto de origem


        ' Drawing onto a copy keeps the earlier lower-staff snapshots unchanged.
        Dim PictureBoxInferiorG As Bitmap = New Bitmap(PautaPictureBox.BackgroundImage) 'Como Se executa a criação sobre a anterior o Picture Anterior precisa ser o fundo

        Dim gPictureBoxInferior As Graphics = Graphics.FromImage(PictureBoxInferiorG)

        '________________IMPRESSÃO NA PAUTA ______________________

        With gPictureBoxInferior

            Try
                .SmoothingMode = SmoothingMode.HighQuality
                .CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                'Desenho Real Da Bola Sobre o BitMap

                If AcidSustenido = True And AcidBemol = False Then
                    .DrawIcon(My.Resources._000wSSSus, RectSus)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectCoordenadaXY)
                    ' Only the parameter is cleared, so the plain-note block below also runs after
                    ' this branch.
                    AcidSustenido = False
                End If
                If AcidBemol = True And AcidSustenido = False Then
                    .DrawIcon(My.Resources._000wSSBem, RectSus)
                    .DrawIcon(My.Resources._001nCSSemiBreve, RectCoordenadaXY)

                    AcidBemol = False
                End If
                If AcidSustenido = False And AcidBemol = False Then

                    .DrawIcon(My.Resources._001nCSSemiBreve, RectCoordenadaXY)
                End If

                ' Shows the top-left corner of the note box, for example "80X424" for X = 60, a
                ' spacing of 20, Y = 440 and an icon height of 32.
                LabelInfo2.Text = CoordenadaXInf + EspassamentoEntreNotas & "X" & CoordenadaY2 - AlturaDaNota / 2

                PautaPictureBox.BackgroundImage = PictureBoxInferiorG

                'Impresão e registo em memória do Inferior Image em objeto PictureBoox
                If ItInf > 0 Then
                    ' Slots below MemMáxima − 1 are filled directly at the X-derived index.
                    If ItInf < MemMáxima - 1 Then
                        BitmapMemPautaInf(ItInf) = PictureBoxInferiorG
                        MemPautaInf = ItInf
                        lblChords(12).Text = "MemPautaInfN= " & MemPautaInf
                    End If
                    If ItInf >= MemMáxima - 1 Then
                        If MemPautaInf < MemMáxima - 1 Then
                            MemPautaInf = MemPautaInf + 1
                            BitmapMemPautaInf(MemPautaInf) = PictureBoxInferiorG
                            lblChords(12).Text = "MemPautaInfN= " & MemPautaInf
                        End If
                        ' When the counter reaches the last slot, the current image becomes the
                        ' new base in slot 0, the other slots are cleared and the counter goes
                        ' back to 0.
                        If MemPautaInf = MemMáxima - 1 Then
                            BitmapMemPautaInf(0) = PictureBoxInferiorG
                            For i = 1 To System.Linq.Enumerable.Count(BitmapMemPautaInf) - 1
                                BitmapMemPautaInf(i) = Nothing
                            Next
                            MemPautaInf = 0 'Passamos o Valor da Memória ao inicio'
                            lblChords(12).Text = "MemPautaInfAZ= " & MemPautaInf
                            'E é preciso limpar as restantes porque antes já foram preenchidas
                        End If
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                gPictureBoxInferior.Dispose()
            End Try
        End With

        ' For example, X = 900 with a Maximum of 2000 scrolls to 700. Smaller X values leave the
        ' scroll where it is unless the note lies left of the view.
        If CoordenadaXInf > 500 Then
            ' Past the end of the staff the scroll stops at its Maximum.
            FlLayPanel.HorizontalScroll.Value = Min(CoordenadaXInf - 200, FlLayPanel.HorizontalScroll.Maximum)
        End If
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then
            FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        End If
        ' The same end-of-staff prompt as the upper staff, with a question icon. OK rebuilds the
        ' empty staff.
        If CoordenadaXInf >= FlLayPanel.HorizontalScroll.Maximum Then
            Dim Resp As MsgBoxResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "SE RESPONDER SIM VAI APAGAR A PAUTA")
            If Resp = MsgBoxResult.Ok Then
                ReconstruçãoDaPautaVazia()
            End If
        End If

    End Sub

End Class
