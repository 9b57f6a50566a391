' Draws an empty two-staff music sheet with GDI+ into a transparent bitmap, in four routines that
' share the same drawing steps and differ in where the image goes. Each derives one line spacing
' from PautaPictureBox's height, draws thirty labelled horizontal lines and records their y values
' in a local array, which then places vertical bar lines and two clef icons. Two routines set the
' image as the picture box background and store it in slot 0 of BitmapMemPautaSup and
' BitmapMemPautaInf, one only sets the background, and one pastes it into PautaRichTextBox through
' the clipboard. All overwrite the shared counter i.
Imports System.Drawing.Drawing2D
Imports System.Math
Partial Public Class Form1
    Inherits Form
    'pautas
    ''' <summary>
    ''' Draws an empty grand staff into a new transparent bitmap, makes it the picture box
    ''' background, and keeps it as slot 0 of both stored image arrays.
    ''' </summary>
    Public Sub CreatePanelPautaWithPictureBox()
        ' The bitmap's size comes from ComprimentoDaPauta and AlturaDaPauta, but every coordinate
        ' below comes from PautaPictureBox's Width and Height. If the two sizes differ, anything
        ' drawn outside the bitmap is clipped and never appears.
        Dim Bitmap As New Bitmap(ComprimentoDaPauta, AlturaDaPauta)
        ' The background stays transparent, so only the lines, labels and clef icons are opaque
        ' when the image is shown over the picture box.
        Bitmap.MakeTransparent()
        Dim Graphic As Graphics = Graphics.FromImage(Bitmap)
        ' The Using disposes only the Graphics. The bitmap outlives this method because it becomes
        ' the picture box background further down.
        Using Graphic
            With Graphic
                Try
                    ' VB's / is floating-point division, and assigning the result to Integer
                    ' rounds half to even. A height of 300 gives 10 px between lines, 320 gives
                    ' 10.67 → 11, and 315 gives 10.5 → 10. With 11 px the thirtieth line sits at y
                    ' = 330, below a 320 px box.
                    Dim EspaçoEntreLinhas As Integer = PautaPictureBox.Height / 6 / 5
                    ' This is computed exactly like EspaçoEntreLinhas, so the lines from i = 16
                    ' onward keep the same spacing as those before. Changing one value without the
                    ' other would open or close a gap at i = 16.
                    Dim ResolucaoDoTom As Integer = PautaPictureBox.Height / 6 / 5 'Resoluçao dos tons definido vertical em Px (5, 10 , 15, 25, 30, 40,45, 50)<----(40Px/5)=8 tons 8px, (45/5)
                    Dim EspaçoEntreCompassosHorizontal As Integer
                    ' Indexes 1–30 hold the y of each drawn line; index 0 is never written. The
                    ' bar lines and clefs later read entries 6, 25, 9 and 22, so the loop must
                    ' fill the array before they are drawn.
                    Dim VetorLinhasPerpendiculares(30) As Integer
                    ' i is a class-level field, not a local. The loop overwrites whatever value it
                    ' held and leaves it at 31.
                    i = 1
                    ' The loop makes exactly 30 passes, i = 1 to 30, and draws one horizontal line
                    ' per pass.
                    Do
                        Dim XPontaPauta As Integer = 15
                        Dim XFimPauta As Integer = PautaPictureBox.Width - 15
                        ' A new 6-point Arial font is created and disposed on every pass. Its
                        ' height is used to centre the label vertically on its line.
                        Dim Font As New Font("Arial", 6, FontStyle.Regular)
                        Dim FontHeight As Integer = Font.Height
                        ' The six five-line bands differ only in pen colour. Bands i = 6–10 and i
                        ' = 21–25 are black and form the two visible staves. The other four bands
                        ' are WhiteSmoke guide lines above, between and below them.
                        If i <= 5 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            ' The label is |i − 16| as Str formats it, with a leading space for
                            ' non-negative numbers. For example, i = 1 shows 15, i = 16 shows 0
                            ' and i = 30 shows 14. It is drawn at x = −1 and centred on the line
                            ' by subtracting half the font height.
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            ' Every branch must store its y here. Otherwise the bars and clefs
                            ' below would read 0 for that line.
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 5 And i <= 10 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.Black, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 10 And i <= 15 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 15 And i <= 20 Then
                            ' From i = 16 on, y is taken from ResolucaoDoTom. Because that value
                            ' equals EspaçoEntreLinhas, the y values continue the same evenly
                            ' spaced sequence.
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 20 And i <= 25 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.Black, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 25 And i <= 30 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        End If
                        Font.Dispose()
                        i += 1
                    Loop Until i > 30
                    ' A bar line is drawn every 200 px of picture box width. A width of 650 gives
                    ' loop values 0, 200, 400 and 600, drawn at x = 15, 215, 415 and 615, the +15
                    ' matching the left end of the horizontal lines.
                    For EspaçoEntreCompassosHorizontal = 0 To PautaPictureBox.Width Step 200
                        Dim XPontaPauta1 As Integer = EspaçoEntreCompassosHorizontal + 15
                        Dim XPontaPauta2 As Integer = XPontaPauta1
                        ' Each bar runs from the top black line of the upper staff (i = 6) to the
                        ' bottom black line of the lower staff (i = 25). It crosses the guide
                        ' lines between the staves but not those above or below them.
                        Dim YPontaPauta1 As Integer = VetorLinhasPerpendiculares(6)
                        Dim YPontaPauta2 As Integer = VetorLinhasPerpendiculares(25)
                        If EspaçoEntreCompassosHorizontal = 0 Or EspaçoEntreCompassosHorizontal = PautaPictureBox.Width Then
                            Graphic.DrawLine(Pens.Black, XPontaPauta1, YPontaPauta1, XPontaPauta2, YPontaPauta2)
                            Graphic.DrawLine(Pens.Black, XPontaPauta1 + 1, YPontaPauta1, XPontaPauta2 + 1, YPontaPauta2)
                        Else
                            Graphic.DrawLine(Pens.Black, XPontaPauta1, YPontaPauta1, XPontaPauta2, YPontaPauta2)
                        End If
                    Next
                    ' This is set before the two DrawIcon calls so the icons are composited at
                    ' higher quality. The lines above were drawn before this setting changed.
                    .CompositingQuality = CompositingQuality.HighQuality
                    Dim HeightClaveDeSol As Integer = My.Resources._000xSSClaveDeSol24x48.Height
                    Dim WidthClaveDeSol As Integer = My.Resources._000xSSClaveDeSol24x48.Width
                    Dim HeightClaveDedeFa As Integer = My.Resources._000xSSClaveDeFa.Height
                    Dim WidthClaveDeFa As Integer = My.Resources._000xSSClaveDeFa.Width
                    ' The first icon is centred on i = 9, the second black line from the bottom of
                    ' the upper staff, at x = 15 where the horizontal lines begin. With 10 px
                    ' spacing and a 48 px tall icon, its top lands at 90 − 24 = 66. The Double
                    ' from the division is converted implicitly to Integer.
                    Dim LocationClaveDeSol As New Point(15, VetorLinhasPerpendiculares(9) - (HeightClaveDeSol / 2))
                    Dim SizeOfClaveDeSol As New Size(WidthClaveDeSol, HeightClaveDeSol)
                    Dim RectangleDestino As New Rectangle(LocationClaveDeSol, SizeOfClaveDeSol)
                    .DrawIcon(My.Resources._000xSSClaveDeSol24x48, RectangleDestino)
                    ' The second icon is centred the same way on i = 22, the second black line
                    ' from the top of the lower staff.
                    Dim LocationClaveDeFa As New Point(15, VetorLinhasPerpendiculares(22) - (HeightClaveDedeFa / 2))
                    Dim SizeOfClaveDeFa As New Size(WidthClaveDeFa, HeightClaveDedeFa)
                    Dim RectangleDestino1 As New Rectangle(LocationClaveDeFa, SizeOfClaveDeFa)
                    .DrawIcon(My.Resources._000xSSClaveDeFa, RectangleDestino1)
                    ' Both shared X coordinates are set back to 20, just right of x = 15 where the
                    ' staff lines and icons start, each time an empty staff is drawn.
                    CoordenadaXSup = 20
                    CoordenadaXInf = 20
                    ' From here on the picture box holds this bitmap, so it must not be disposed.
                    ' The previous background is replaced but not disposed by this code.
                    PautaPictureBox.BackgroundImage = Bitmap
                Catch ex As Exception
                End Try
            End With
        End Using
        ' The Catch above is empty and discards any error. If drawing fails before the background
        ' is assigned, the picture box keeps its old image, and that older image is what gets read
        ' back and stored here.
        Bitmap = PautaPictureBox.BackgroundImage
        ' Both slot 0 entries receive the same object reference, not two copies, so drawing into
        ' one also changes the other.
        BitmapMemPautaSup(0) = Bitmap
        BitmapMemPautaInf(0) = Bitmap
    End Sub
    ''' <summary>
    ''' Draws the same empty staff as CreatePanelPautaWithPictureBox and makes it the picture box
    ''' background. It leaves BitmapMemPautaSup and BitmapMemPautaInf untouched, so their slot 0
    ''' still holds the earlier image. Errors are shown in a message box instead of being discarded.
    ''' </summary>
    Private Sub ReconstruçãoDaPautaVazia()
        Dim Bitmap As New Bitmap(ComprimentoDaPauta, AlturaDaPauta)
        Bitmap.MakeTransparent()
        Dim Graphic As Graphics = Graphics.FromImage(Bitmap)
        Using Graphic
            With Graphic
                Try
                    '*Codigo para desenhar uma pauta com 6 tons cada com 8 alterações----Inicio
                    '*No caso de querer alterar o tamanho da escala para 30 vez 30Altera dinamicamente 
                    Dim EspaçoEntreLinhas As Integer = PautaPictureBox.Height / 6 / 5
                    ' Both spacings are rounded the same way from the same height. Keeping them
                    ' equal keeps all thirty lines evenly spaced, as in the rounding example in
                    ' CreatePanelPautaWithPictureBox.
                    Dim ResolucaoDoTom As Integer = PautaPictureBox.Height / 6 / 5 'Resoluçao dos tons definido vertical em Px (5, 10 , 15, 25, 30, 40,45, 50)<----(40Px/5)=8 tons 8px, (45/5)
                    Dim EspaçoEntreCompassosHorizontal As Integer
                    Dim VetorLinhasPerpendiculares(30) As Integer
                    ' This overwrites the class-level counter i, which ends at 31 after the loop.
                    i = 1
                    Do
                        Dim XPontaPauta As Integer = 15
                        Dim XFimPauta As Integer = PautaPictureBox.Width - 15
                        Dim Font As New Font("Arial", 6, FontStyle.Regular)
                        Dim FontHeight As Integer = Font.Height
                        ' Bands i = 6–10 and i = 21–25 use the black pen. The remaining bands use
                        ' WhiteSmoke.
                        If i <= 5 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            ' The label shows the line's distance from i = 16: i = 5 shows 11 and
                            ' i = 25 shows 9.
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 5 And i <= 10 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.Black, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 10 And i <= 15 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 15 And i <= 20 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 20 And i <= 25 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.Black, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 25 And i <= 30 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        End If
                        Font.Dispose()
                        i += 1
                    Loop Until i > 30
                    ' Bars are placed every 200 px, reading the y values stored by the loop, so
                    ' they must be drawn after it.
                    For EspaçoEntreCompassosHorizontal = 0 To PautaPictureBox.Width Step 200
                        Dim XPontaPauta1 As Integer = EspaçoEntreCompassosHorizontal + 15
                        Dim XPontaPauta2 As Integer = XPontaPauta1
                        Dim YPontaPauta1 As Integer = VetorLinhasPerpendiculares(6)
                        Dim YPontaPauta2 As Integer = VetorLinhasPerpendiculares(25)
                        If EspaçoEntreCompassosHorizontal = 0 Or EspaçoEntreCompassosHorizontal = PautaPictureBox.Width Then
                            Graphic.DrawLine(Pens.Black, XPontaPauta1, YPontaPauta1, XPontaPauta2, YPontaPauta2)
                            Graphic.DrawLine(Pens.Black, XPontaPauta1 + 1, YPontaPauta1, XPontaPauta2 + 1, YPontaPauta2)
                        Else
                            Graphic.DrawLine(Pens.Black, XPontaPauta1, YPontaPauta1, XPontaPauta2, YPontaPauta2)
                        End If
                    Next
                    ' This setting affects only the icon drawing that follows.
                    .CompositingQuality = CompositingQuality.HighQuality
                    Dim HeightClaveDeSol As Integer = My.Resources._000xSSClaveDeSol24x48.Height
                    Dim WidthClaveDeSol As Integer = My.Resources._000xSSClaveDeSol24x48.Width
                    Dim HeightClaveDedeFa As Integer = My.Resources._000xSSClaveDeFa.Height
                    Dim WidthClaveDeFa As Integer = My.Resources._000xSSClaveDeFa.Width
                    ' The icon is centred on i = 9 by subtracting half its height from that line's
                    ' stored y.
                    Dim LocationClaveDeSol As New Point(15, VetorLinhasPerpendiculares(9) - (HeightClaveDeSol / 2))
                    Dim SizeOfClaveDeSol As New Size(WidthClaveDeSol, HeightClaveDeSol)
                    Dim RectangleDestino As New Rectangle(LocationClaveDeSol, SizeOfClaveDeSol)
                    .DrawIcon(My.Resources._000xSSClaveDeSol24x48, RectangleDestino)
                    Dim LocationClaveDeFa As New Point(15, VetorLinhasPerpendiculares(22) - (HeightClaveDedeFa / 2))
                    Dim SizeOfClaveDeFa As New Size(WidthClaveDeFa, HeightClaveDedeFa)
                    Dim RectangleDestino1 As New Rectangle(LocationClaveDeFa, SizeOfClaveDeFa)
                    .DrawIcon(My.Resources._000xSSClaveDeFa, RectangleDestino1)
                    CoordenadaXSup = 20
                    CoordenadaXInf = 20
                    ' If anything above throws, this assignment is skipped and the old background
                    ' stays in place. The Catch below shows the full exception text.
                    PautaPictureBox.BackgroundImage = Bitmap
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            End With
        End Using
    End Sub
    ''' <summary>
    ''' Builds the same empty staff but sends it to PautaRichTextBox through the clipboard instead
    ''' of the picture box. Neither the picture box background nor the stored image arrays are
    ''' changed.
    ''' </summary>
    Private Sub ReconstruçãoDaPautaVaziaParaRichText()
        Dim Bitmap As New Bitmap(ComprimentoDaPauta, AlturaDaPauta)
        Bitmap.MakeTransparent()
        Dim Graphic As Graphics = Graphics.FromImage(Bitmap)
        Using Graphic
            With Graphic
                Try
                    ' Spacing still comes from PautaPictureBox's height, not from the rich text
                    ' box, so the pasted image has the same geometry as the picture box staff.
                    Dim EspaçoEntreLinhas As Integer = PautaPictureBox.Height / 6 / 5
                    Dim ResolucaoDoTom As Integer = PautaPictureBox.Height / 6 / 5 'Resoluçao dos tons definido vertical em Px (5, 10 , 15, 25, 30, 40,45, 50)<----(40Px/5)=8 tons 8px, (45/5)
                    Dim EspaçoEntreCompassosHorizontal As Integer
                    Dim VetorLinhasPerpendiculares(30) As Integer
                    ' Shares and overwrites the class-level i, like the other routines.
                    i = 1
                    Do
                        Dim XPontaPauta As Integer = 15
                        Dim XFimPauta As Integer = PautaPictureBox.Width - 15
                        Dim Font As New Font("Arial", 6, FontStyle.Regular)
                        Dim FontHeight As Integer = Font.Height
                        ' The same six five-line bands are drawn, with black for i = 6–10 and i =
                        ' 21–25.
                        If i <= 5 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 5 And i <= 10 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.Black, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 10 And i <= 15 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 15 And i <= 20 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 20 And i <= 25 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.Black, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 25 And i <= 30 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        End If
                        Font.Dispose()
                        i += 1
                    Loop Until i > 30
                    ' The bar lines span from i = 6 to i = 25, exactly as in the picture box
                    ' version.
                    For EspaçoEntreCompassosHorizontal = 0 To PautaPictureBox.Width Step 200
                        Dim XPontaPauta1 As Integer = EspaçoEntreCompassosHorizontal + 15
                        Dim XPontaPauta2 As Integer = XPontaPauta1
                        Dim YPontaPauta1 As Integer = VetorLinhasPerpendiculares(6)
                        Dim YPontaPauta2 As Integer = VetorLinhasPerpendiculares(25)
                        If EspaçoEntreCompassosHorizontal = 0 Or EspaçoEntreCompassosHorizontal = PautaPictureBox.Width Then
                            Graphic.DrawLine(Pens.Black, XPontaPauta1, YPontaPauta1, XPontaPauta2, YPontaPauta2)
                            Graphic.DrawLine(Pens.Black, XPontaPauta1 + 1, YPontaPauta1, XPontaPauta2 + 1, YPontaPauta2)
                        Else
                            Graphic.DrawLine(Pens.Black, XPontaPauta1, YPontaPauta1, XPontaPauta2, YPontaPauta2)
                        End If
                    Next
                    .CompositingQuality = CompositingQuality.HighQuality
                    Dim HeightClaveDeSol As Integer = My.Resources._000xSSClaveDeSol24x48.Height
                    Dim WidthClaveDeSol As Integer = My.Resources._000xSSClaveDeSol24x48.Width
                    Dim HeightClaveDedeFa As Integer = My.Resources._000xSSClaveDeFa.Height
                    Dim WidthClaveDeFa As Integer = My.Resources._000xSSClaveDeFa.Width
                    ' The clef icons are positioned from the stored y values of i = 9 and i = 22.
                    Dim LocationClaveDeSol As New Point(15, VetorLinhasPerpendiculares(9) - (HeightClaveDeSol / 2))
                    Dim SizeOfClaveDeSol As New Size(WidthClaveDeSol, HeightClaveDeSol)
                    Dim RectangleDestino As New Rectangle(LocationClaveDeSol, SizeOfClaveDeSol)
                    .DrawIcon(My.Resources._000xSSClaveDeSol24x48, RectangleDestino)
                    Dim LocationClaveDeFa As New Point(15, VetorLinhasPerpendiculares(22) - (HeightClaveDedeFa / 2))
                    Dim SizeOfClaveDeFa As New Size(WidthClaveDeFa, HeightClaveDedeFa)
                    Dim RectangleDestino1 As New Rectangle(LocationClaveDeFa, SizeOfClaveDeFa)
                    .DrawIcon(My.Resources._000xSSClaveDeFa, RectangleDestino1)
                    ' The shared X coordinates are reset here too, even though this image goes to
                    ' the rich text box.
                    CoordenadaXSup = 20
                    CoordenadaXInf = 20
                    ' SetImage replaces whatever the clipboard held. Paste then inserts the image
                    ' at the rich text box's caret, replacing any selection. Clipboard calls need
                    ' an STA thread; if either call fails, the Catch shows the error and nothing is
                    ' pasted.
                    Clipboard.SetImage(Bitmap)
                    PautaRichTextBox.Paste()
                Catch ex As Exception
                    ' This handler shows only ex.Message, whereas ReconstruçãoDaPautaVazia shows
                    ' the full exception text.
                    MsgBox("Erro Detectado na  Sub " & "ReconstruçãoDaPautaVaziaParaRichText..." & ex.Message)
                End Try
            End With
        End Using
        ' The bitmap is disposed here after SetImage and Paste have run. Unlike in the other
        ' routines, it was never assigned as a control's background.
        Bitmap.Dispose()
    End Sub
    ''' <summary>
    ''' Redraws the same empty staff as CreatePanelPautaWithPictureBox, sets it as the picture box
    ''' background and stores it in slot 0 of both image arrays. Its signature matches an event
    ''' handler.
    ''' </summary>
    Public Sub CriarPautaSuperiorBitmap(Sender As Object, e As EventArgs)
        ' A scaled copy of the current background is made first, at full width and half height.
        ' AlturaDaPauta / 2 is floating division rounded half to even, so 301 gives 150 and 303
        ' gives 152. This runs outside the Try, so if no background image exists yet the
        ' constructor throws and nothing is drawn.
        Dim BitmapFlowPanel As Bitmap
        '##Codigo para criar e apresentar a pauta momentanemante
        BitmapFlowPanel = New Bitmap(PautaPictureBox.BackgroundImage, ComprimentoDaPauta, AlturaDaPauta / 2)

        ' Unlike the other routines, this bitmap is created with an explicit 32-bit ARGB pixel
        ' format, which gives it an alpha channel for the transparent background.
        Dim Bitmap As New Bitmap(ComprimentoDaPauta, AlturaDaPauta, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Bitmap.MakeTransparent()
        Dim Graphic As Graphics = Graphics.FromImage(Bitmap)
        Using Graphic
            With Graphic
                Try
                    ' The spacing is derived from the picture box height and rounded as in the
                    ' earlier example: 300 gives 10.
                    Dim EspaçoEntreLinhas As Integer = PautaPictureBox.Height / 6 / 5
                    Dim ResolucaoDoTom As Integer = PautaPictureBox.Height / 6 / 5 'Resoluçao dos tons definido vertical em Px (5, 10 , 15, 25, 30, 40,45, 50)<----(40Px/5)=8 tons 8px, (45/5)
                    Dim EspaçoEntreCompassosHorizontal As Integer
                    Dim VetorLinhasPerpendiculares(30) As Integer
                    ' The class-level i is overwritten here as well.
                    i = 1
                    Do
                        Dim XPontaPauta As Integer = 15
                        Dim XFimPauta As Integer = PautaPictureBox.Width - 15
                        Dim Font As New Font("Arial", 6, FontStyle.Regular)
                        Dim FontHeight As Integer = Font.Height
                        ' Black is used for i = 6–10 and i = 21–25, and WhiteSmoke for the other
                        ' bands.
                        If i <= 5 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            ' The label is |i − 16|, centred vertically on the line and drawn at x
                            ' = −1.
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 5 And i <= 10 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.Black, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 10 And i <= 15 Then
                            Dim YPontaPauta1 As Integer = i * EspaçoEntreLinhas
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 15 And i <= 20 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 20 And i <= 25 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.Black, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        ElseIf i > 25 And i <= 30 Then
                            Dim YPontaPauta1 As Integer = i * ResolucaoDoTom
                            Dim YPontaPauta2 As Integer = YPontaPauta1
                            Graphic.DrawLine(Pens.WhiteSmoke, XPontaPauta, YPontaPauta1, XFimPauta, YPontaPauta2)
                            .DrawString(Str(Abs(Val(i - 16))), Font, System.Drawing.Brushes.Brown, -1, CInt(YPontaPauta1 - (FontHeight / 2)))
                            VetorLinhasPerpendiculares(i) = YPontaPauta1
                        End If
                        Font.Dispose()
                        i += 1
                    Loop Until i > 30
                    ' As before, the first bar is doubled, and a final bar is doubled only when
                    ' the width is a multiple of 200.
                    For EspaçoEntreCompassosHorizontal = 0 To PautaPictureBox.Width Step 200
                        Dim XPontaPauta1 As Integer = EspaçoEntreCompassosHorizontal + 15
                        Dim XPontaPauta2 As Integer = XPontaPauta1
                        Dim YPontaPauta1 As Integer = VetorLinhasPerpendiculares(6)
                        Dim YPontaPauta2 As Integer = VetorLinhasPerpendiculares(25)
                        If EspaçoEntreCompassosHorizontal = 0 Or EspaçoEntreCompassosHorizontal = PautaPictureBox.Width Then
                            Graphic.DrawLine(Pens.Black, XPontaPauta1, YPontaPauta1, XPontaPauta2, YPontaPauta2)
                            Graphic.DrawLine(Pens.Black, XPontaPauta1 + 1, YPontaPauta1, XPontaPauta2 + 1, YPontaPauta2)
                        Else
                            Graphic.DrawLine(Pens.Black, XPontaPauta1, YPontaPauta1, XPontaPauta2, YPontaPauta2)
                        End If
                    Next
                    ' The compositing quality is raised only for the two icons that follow.
                    .CompositingQuality = CompositingQuality.HighQuality
                    Dim HeightClaveDeSol As Integer = My.Resources._000xSSClaveDeSol24x48.Height
                    Dim WidthClaveDeSol As Integer = My.Resources._000xSSClaveDeSol24x48.Width
                    Dim HeightClaveDedeFa As Integer = My.Resources._000xSSClaveDeFa.Height
                    Dim WidthClaveDeFa As Integer = My.Resources._000xSSClaveDeFa.Width
                    ' The upper icon is centred on the stored y of i = 9.
                    Dim LocationClaveDeSol As New Point(15, VetorLinhasPerpendiculares(9) - (HeightClaveDeSol / 2))
                    Dim SizeOfClaveDeSol As New Size(WidthClaveDeSol, HeightClaveDeSol)
                    Dim RectangleDestino As New Rectangle(LocationClaveDeSol, SizeOfClaveDeSol)
                    .DrawIcon(My.Resources._000xSSClaveDeSol24x48, RectangleDestino)
                    Dim LocationClaveDeFa As New Point(15, VetorLinhasPerpendiculares(22) - (HeightClaveDedeFa / 2))
                    Dim SizeOfClaveDeFa As New Size(WidthClaveDeFa, HeightClaveDedeFa)
                    Dim RectangleDestino1 As New Rectangle(LocationClaveDeFa, SizeOfClaveDeFa)
                    .DrawIcon(My.Resources._000xSSClaveDeFa, RectangleDestino1)
                    CoordenadaXSup = 20
                    CoordenadaXInf = 20
                    ' This bitmap becomes the background and must stay undisposed while the
                    ' picture box shows it.
                    PautaPictureBox.BackgroundImage = Bitmap
                Catch ex As Exception
                End Try
            End With
        End Using
        '#ReconstruçãoDaPautaVazia(Código Meu Desenho Original)--------Fim
        Bitmap = PautaPictureBox.BackgroundImage
        ' The Catch is empty, so a failed redraw leaves the old background in place, and both
        ' slots then receive that old image as one shared reference.
        BitmapMemPautaSup(0) = Bitmap
        BitmapMemPautaInf(0) = Bitmap
        ' The scaled copy taken at the start is disposed here. Because errors inside the Try are
        ' swallowed, this line is still reached when the redraw itself fails.
        BitmapFlowPanel.Dispose()
    End Sub
End Class
