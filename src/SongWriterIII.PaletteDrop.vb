' Builds a drag-and-drop palette of musical symbols and lets the user drop them onto the staff
' picture box, with up to ten undo and redo snapshots of the staff image. A press on a palette
' label saves which symbol was picked and starts a bitmap drag. While the drag is over the staff,
' a hover label shows where the symbol will land and, at Y values that are multiples of 5, the
' note name looked up in the MemóriaPauta grid. On drop, the symbol is drawn on the screen and
' copied back into a new background bitmap, then recorded according to the code in its name. Each
' drop also stores a snapshot that the Undo and Redo buttons step through.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Resources


Partial Public Class SongWriterIII
    Inherits System.Windows.Forms.Form


#Region " Globais Privadas "

#End Region

#Region " Declarações de Variáveis  para as Notas Musicais "


#End Region

#Region " Propriedades dos Controles "

#End Region


    Public Sub MostroárioMusical()
        ' The panel stacks children top-down and wraps into new columns, so it shows the palette
        ' as one row that scrolls sideways. Each label is 48 high plus the default margins of 3
        ' above and below, which is 54, and two would need 108 of the panel's 70 height.
        Dim MyFrame As New FlowLayoutPanel
        With MyFrame
            .Location = New Point(5, 230)
            .Size = New Size(800, 70)
            .AutoScroll = True
            .FlowDirection = FlowDirection.TopDown
            .VerticalScroll.Visible = False
            .HorizontalScroll.SmallChange = 50 'Faz com que o scroll  de um em um seja 50
            .HorizontalScroll.LargeChange = 100 'Faz  de cada vez que clicamos diretamente no elevador (100 cabem no Form 
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = Color.Beige
            .HorizontalScroll.Maximum = 2000 ' Aumenta Store de maximo que podemos deslizar !
            .HorizontalScroll.Minimum = 0 'Faz o min       
            .AllowDrop = True
            .Contains(CharLabel(CharNumber))
        End With
        Me.Controls.Add(MyFrame)

        ' Undo sits at x 160 and Redo at x 200, and both are 40 wide, so they touch. Reset sits at
        ' x 180 and y 555, 20 above them and centred over the seam.
        With ManualClearBtn
            .Text = "Undo"
            .Location = New Point(160, 575)
            .Visible = True
            .Size = New Size(40, 20)
            .Font = New Font("Arial", 6, FontStyle.Bold)
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.CadetBlue
            .ForeColor = Color.DarkBlue
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
            AddHandler .MouseClick, AddressOf ManualClearBtn_MouseClick
        End With
        Me.Controls.Add(ManualClearBtn)

        With ManualRedrawBtn
            .Text = "Redo"
            .Location = New Point(200, 575)
            .Visible = True
            .Size = New Size(40, 20)
            .Font = New Font("Arial", 6, FontStyle.Bold)
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.Cyan
            .ForeColor = Color.DarkGreen
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
            AddHandler .MouseClick, AddressOf ManualRedrawBtn_MouseClick
        End With
        Me.Controls.Add(ManualRedrawBtn)

        With ManualReset
            .Text = "RESET"
            .Location = New Point(180, 555)
            .Visible = True
            .Size = New Size(40, 20)
            .Font = New Font("Arial", 6, FontStyle.Bold)
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.RoyalBlue
            .ForeColor = Color.DarkRed
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
            AddHandler .MouseClick, AddressOf ManualReset_MouseClick
        End With
        Me.Controls.Add(ManualReset)


        ' The hover label is a child of the picture box, so DragOver places it in picture-box
        ' client coordinates, and its transparent background lets the staff show through. It stays
        ' hidden until a drag moves over the staff.
        PautaPictureBox.Controls.Add(InfoNoteLaBel)
        With InfoNoteLaBel
            .Location = New Point()
            .Visible = False
            .Size = New Size(50, 15)
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .BorderStyle = Windows.Forms.BorderStyle.None
            .BackColor = Color.Transparent
            .ForeColor = Color.DarkBlue
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
        End With
        PautaPictureBox.Controls.Add(InfoNoteLaBel)


        ' Each palette label takes its image from ObjList and its Name from IconCodeNames at the
        ' same index. Later steps read the Name by character position: character 5 gives the
        ' symbol kind, characters 6-7 give "CS" or "SS", and character 8 onward gives extra data.
        For i = 0 To CharNumber - 1
            CharLabel(i) = New Label         '''''' Cria dinamicamente o Lable() e atributos
            With CharLabel(i)                '''''' Cria dinamicamente o Lable() e atributos
                .Location = New Point(10 * (i - 1) + 5, 230)                  '''''' Cria dinamicamente o Lable() e atributos
                .Size = New Size(36, 48)                 '''''' Cria dinamicamente o Lable() e atributos
                .Tag = i                 '''''' Cria dinamicamente o Lable() e atributos
                .Image = ObjList(i).ToBitmap
                .Name = IconCodeNames(i)
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.Fixed3D
                .AutoEllipsis = True
                .Handle.Equals(FlNotePanel)
            End With
            MyFrame.Controls.Add(CharLabel(i))

            ' The drag events on the palette labels go to the same handlers that the Handles
            ' clauses attach to the staff picture box.
            AddHandler CharLabel(i).MouseDown, AddressOf CharLabel_MouseDown
            AddHandler CharLabel(i).MouseCaptureChanged, AddressOf CharLabel_MouseCaptureChanged
            AddHandler CharLabel(i).MouseLeave, AddressOf CharLabel_MouseLeave
            AddHandler CharLabel(i).DragOver, AddressOf CharLabel_DragOver
            AddHandler CharLabel(i).DragEnter, AddressOf CharLabel_DragEnter
            AddHandler CharLabel(i).DragDrop, AddressOf CharLabel_DragDrop
        Next i

    End Sub

    ''' <summary>
    ''' The drag data carries only a bitmap, so the picked label's index and Name are kept in fields
    ''' that DragOver and DragDrop read. DoDragDrop returns only after the drop has finished, so
    ''' theBmp is disposed after the drop handlers have run.
    ''' </summary>
    Private Sub CharLabel_MouseDown(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles FlNotePanel.MouseDown
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        MyIndex = Array.IndexOf(CharLabel, Sender)
        MyCharName = CharLabel(MyIndex).Name
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Ver a Referência sobre  Bitmap.LockBits sempre que se = +=...
        Dim theBmpImg As Bitmap = New Bitmap(CType(CharLabel(MyIndex).Image, Bitmap))
        Dim theBmp As Bitmap = theBmpImg.Clone
        theBmpImg.Dispose()
        IsClicked = True
        CharLabel(MyIndex).DoDragDrop(theBmp, DragDropEffects.Copy Or DragDropEffects.Move)
        theBmp.Dispose()
    End Sub

    Private Sub CharLabel_MouseCaptureChanged(ByVal Sender As Object, ByVal e As EventArgs) Handles PautaPictureBox.MouseUp
    End Sub
    Private Sub CharLabel_MouseLeave(ByVal Sender As Object, ByVal e As EventArgs)
        IsClicked = False
    End Sub
    ''' <summary>
    ''' DragOver only positions and fills the preview label when the effect is Move. DragEnter picks
    ''' Move whenever the source allows it, and MouseDown always offers it.
    ''' </summary>
    Private Sub CharLabel_DragOver(ByVal Sender As Object, ByVal e As DragEventArgs) Handles PautaPictureBox.DragOver
        On Error GoTo ErrorHandler

        If Not e.Data.GetDataPresent(GetType(Bitmap)) Then
            e.Effect = DragDropEffects.None
        ElseIf e.Effect = DragDropEffects.Move Then
            ' e.X and e.Y are screen coordinates. Both points move 20 px right so the preview sits
            ' beside the cursor, and the label itself goes 6 px above the Y used for the note
            ' lookup.
            Dim point2 As Point = PautaPictureBox.PointToClient(New Point(e.X + 20, e.Y))
            Dim point3 As Point = PautaPictureBox.PointToClient(New Point(e.X + 20, e.Y - 6)) '##posição+ alta
            Coordy = point2.Y

            With InfoNoteLaBel
                .Visible = True
                .Location = point3
                'Carrega imagem e dimensiona o Label...
                If IsNothing(Me.ImgBonecoCurrente) = False Then
                    .Image = Me.ImgBonecoCurrente
                    .Size = Me.ImgBonecoCurrente.Size
                Else
                    .Image = My.Resources.Boneco1.GetThumbnailImage(BonecoSize.Width, BonecoSize.Height, Nothing, IntPtr.Zero)
                End If

                .BackColor = Color.Transparent
                .TextAlign = ContentAlignment.BottomCenter


                ' Only multiples of 5 look up a note. For example, 130 runs the lookup and shows
                ' its name. 131 and 132 turn the text yellow-green but keep the old text. 133 and
                ' 134 clear RetornaNomeDaNota, but the label still shows its previous text.
                If Coordy Mod 5 = 0 Then
                    .ForeColor = Color.Red
                    Call ObtençãoDaNotaPelaCoordenada(Coordy, MyCharName)
                    .Text = Me.RetornaNomeDaNota
                Else
                    If Coordy Mod 5 < 3 Then
                        .ForeColor = Color.YellowGreen
                    Else
                        RetornaNomeDaNota = ""
                    End If
                End If

            End With
        End If
        Return
ErrorHandler:
        MsgBox("Detectado  Erro na Sub CharLabel_DragOver" & ErrorToString)
    End Sub
    ''' <summary>
    ''' Searches the MemóriaPauta grid for the column whose stored Y equals CoordY. On a match it
    ''' fills RetornaNomeDaNota, NotaFinalNoDrop (from row 0) and ColocaçãoGuiadaDaNota (the matched
    ''' Y), then returns True.
    ''' </summary>
    Private Function ObtençãoDaNotaPelaCoordenada(ByVal CoordY As Integer, ByVal MyCharName As String) As Boolean

        On Error GoTo ErrorHandler

        ' The search starts at column 1, so column 0 never matches, and the first matching column
        ' wins.
        For i = 1 To MemóriaPauta.ColumnCount - 1


            ' For sharps, Y 145 or less is compared with row 1 and anything larger with row 2. For
            ' example, 150 is checked only against row 2. Only columns whose name starts with "#"
            ' are accepted, and the column name becomes the note name.
            If Mid(MyCharName, 5, 1) = "#" And Mid(MyCharName, 6, 2) = "CS" Then
                If CoordY <= 145 Then
                    If Val(MemóriaPauta.Rows(1).Cells(i).Value.ToString) = CoordY Then  'Obtém as NoteNames 
                        If Mid(MemóriaPauta.Columns(i).Name, 1, 1) = "#" Then
                            RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                            NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                            ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(1).Cells(i).Value.ToString)
                            Return True
                        End If
                    End If
                End If

                If CoordY > 145 Then
                    If Val(MemóriaPauta.Rows(2).Cells(i).Value.ToString) = CoordY Then  'Obtém as NoteNames 
                        If Mid(MemóriaPauta.Columns(i).Name, 1, 1) = "#" Then
                            RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                            NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                            ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(2).Cells(i).Value.ToString)
                            Return True
                        End If
                    End If
                End If

            End If

            ' For flats, rows 4 and 5 hold the Y values split at 145. The name comes from row 3
            ' and must start with "b".
            If Mid(MyCharName, 5, 1) = "b" And Mid(MyCharName, 6, 2) = "CS" Then
                If CoordY <= 145 Then
                    If Val(MemóriaPauta.Rows(4).Cells(i).Value.ToString) = CoordY Then  'Obtém as NoteNames 
                        If Mid(MemóriaPauta.Rows(3).Cells(i).Value.ToString, 1, 1) = "b" Then 'bemol
                            RetornaNomeDaNota = MemóriaPauta.Rows(3).Cells(i).Value.ToString
                            NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                            ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(4).Cells(i).Value.ToString)
                            Return True
                        End If
                    End If
                End If

                If CoordY > 145 Then
                    If Val(MemóriaPauta.Rows(5).Cells(i).Value.ToString) = CoordY Then  'Obtém as NoteNames 
                        If Mid(MemóriaPauta.Rows(3).Cells(i).Value.ToString, 1, 1) = "b" Then 'bemol
                            RetornaNomeDaNota = MemóriaPauta.Rows(3).Cells(i).Value.ToString
                            NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                            ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(5).Cells(i).Value.ToString)
                            Return True
                        End If
                    End If
                End If
            End If


            ' For naturals, any column whose Y matches is accepted, with no prefix test, and its
            ' column name is the result.
            If Mid(MyCharName, 5, 1) = "n" And Mid(MyCharName, 6, 2) = "CS" Then
                If CoordY <= 145 Then
                    If Val(MemóriaPauta.Rows(1).Cells(i).Value.ToString) = CoordY Then  'Obtém as NoteNames 
                        RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                        NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                        ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(1).Cells(i).Value.ToString)
                        Return True
                    End If
                End If

                If CoordY > 145 Then
                    If Val(MemóriaPauta.Rows(2).Cells(i).Value.ToString) = CoordY Then  'Obtém as NoteNames 
                        RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                        NotaFinalNoDrop = CInt(MemóriaPauta.Rows(0).Cells(i).Value.ToString)
                        ColocaçãoGuiadaDaNota = CInt(MemóriaPauta.Rows(2).Cells(i).Value.ToString)
                        Return True
                    End If
                End If
            End If

        Next i
        ' When nothing matches, the three fields keep their values from the last successful
        ' lookup, and DragDrop then uses those.
        Return False

' After the message, the function ends with its default result of False.
ErrorHandler:
        MsgBox("Detectado  Erro na Function ObtençãoDaNotaPelaCoordenada" & ErrorToString)
    End Function

    ''' <summary>
    ''' DragEnter prefers Move over Copy. Running DragOver straight away makes the preview appear as
    ''' soon as the cursor enters the staff.
    ''' </summary>
    Private Sub CharLabel_DragEnter(ByVal Sender As Object, ByVal e As DragEventArgs) Handles PautaPictureBox.DragEnter
        On Error GoTo ErrorHandler
        Start = PautaPictureBox.PointToClient(New Point(e.X, e.Y))
        ' Determinar a capacidade para aceitar os dados
        If Not e.Data.GetDataPresent(GetType(Bitmap)) Then
            e.Effect = DragDropEffects.None
        ElseIf (e.AllowedEffect And DragDropEffects.Move) <> 0 Then
            e.Effect = DragDropEffects.Move
            Me.CharLabel_DragOver(Sender, e)
        ElseIf (e.AllowedEffect And DragDropEffects.Copy) <> 0 Then
            e.Effect = DragDropEffects.Copy
            Me.CharLabel_DragOver(Sender, e)
        End If
        Return
ErrorHandler:
        MsgBox("Erro Detectado na  Sub CharLabel_DragEnter..." & ErrorToString)
    End Sub
    Private Sub CharLabel_DragDrop(ByVal Sender As Object, ByVal e As DragEventArgs) Handles PautaPictureBox.DragDrop
        ' Determina se os dados arrastado são esperados pelo Target         

        If Me.IndiceMemPautaManual = 0 Then
            ' The first drop saves the untouched staff in slot 0, so Undo can return to the state
            ' before any drop.
            Me.BitmapMemPautaManual(Me.IndiceMemPautaManual) = PautaPictureBox.BackgroundImage
        End If


        ' Drawing goes into a new copy of the background. The copy then replaces the background,
        ' so the bitmap already held in an undo slot is not drawn over.
        Dim MyBmpMemory As New Bitmap(PautaPictureBox.BackgroundImage)
        Dim MyPa As Graphics = Graphics.FromImage(MyBmpMemory)
        Dim theGraphic = PautaPictureBox.CreateGraphics()
        Dim Figure As Bitmap = CharLabel(MyIndex).Image
        ' The drop X moves 5 px left of the cursor. Y is snapped to a multiple of 5 relative to
        ' the last guided placement.
        Dim NewPoint = PautaPictureBox.PointToClient(New Point((e.X - 5), e.Y))

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'OBTEM A COORDENADA  do DRAG DROP (Y)
        ' The sign of Desvio does not change the rounding: a remainder above 2 rounds Y up to the
        ' next multiple of 5 and anything else rounds it down. For example, 123 becomes 125 and
        ' 122 becomes 120. A Desvio of zero leaves Y unrounded.
        Dim Resto As Integer = NewPoint.Y Mod 5

        Dim Desvio As Integer = NewPoint.Y - Me.ColocaçãoGuiadaDaNota
        If Desvio > 0 And Resto > 2 Then
            NewPoint.Y = NewPoint.Y + (5 - Resto)
        ElseIf Desvio > 0 And Resto <= 2 Then
            NewPoint.Y = NewPoint.Y - Resto
        ElseIf Desvio < 0 And Resto <= 2 Then
            NewPoint.Y = NewPoint.Y - Resto
        ElseIf Desvio < 0 And Resto > 2 Then
            NewPoint.Y = NewPoint.Y + (5 - Resto)
        End If
        '##############################################################
        NewPoint.Y = NewPoint.Y - 16    'Correção do NewPoint.Y  O 16 é ¼ pixeis acima da coordenada na pauta 

        Dim DropPoint As System.Drawing.Point = PautaPictureBox.PointToScreen(New System.Drawing.Point(NewPoint.X, NewPoint.Y))

        ' The symbol is drawn straight onto the control's surface, and DoEvents lets pending paint
        ' messages run. CopyFromScreen then reads those screen pixels back into the bitmap at the
        ' same client point. What ends up in the bitmap is whatever the screen shows in that
        ' rectangle, so the area must be visible when the copy runs.
        theGraphic.DrawImage(Figure, NewPoint)  ''DrawImage o Desenho da nota musical ###
        Application.DoEvents()
        theGraphic.Clip.Dispose()
        '''
        Try
            With MyPa
                .CopyFromScreen(DropPoint, NewPoint, Figure.Size)
                theGraphic.Dispose()
                '''####################################################################################
                Me.IsClicked = False
                Me.InfoNoteLaBel.Visible = False
                Me.InfoNoteLaBel.BackColor = Color.Transparent

                ' The new bitmap becomes the staff. The hover label is hidden and the click flag
                ' cleared only when this step succeeds.
                PautaPictureBox.BackgroundImage = MyBmpMemory
            End With
        Catch ex As Exception
            ' On failure the handler returns at once, so the item is not recorded and no undo
            ' snapshot is taken.
            MsgBox("Erro Detectado na  Sub CharLabel_DragDrop..." & ex.Message)
            Return
        Finally
            MyPa.Dispose()
        End Try


        ' A CS note, like every other item, goes on to the undo snapshot at the end.
        If Mid(MyCharName, 6, 2) = "CS" Then ' resolve a questão do OU exclusivo 1 OU partes e não as duas possíveis
            ' NotaFinalNoDrop is the note found by the last successful lookup during DragOver, not
            ' one recomputed at the drop point.
            Call Me.TemporizaçãoDaNota(NotaFinalNoDrop, MyCharName)
            Me.NumItensAdicionados = Me.NumItensAdicionados + 1
            Call Me.MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewPoint, Me.NumItensAdicionados, Me.MyIndex)
        ElseIf Mid(MyCharName, 6, 2) = "SS" Then
            Call Me.PlayMusicalNote(60, Me.VolumeKey, 2)

            If Mid(MyCharName, 5, 1) = "c" Then
                ' The time signature is read as a whole number from characters 8-9 of the Name.
                Me.Compasso = CInt(Mid(MyCharName, 8, 2))
                Me.NumItensAdicionados = Me.NumItensAdicionados + 1
                Call Me.MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewPoint, Me.NumItensAdicionados, Me.MyIndex)
            End If

            If Mid(MyCharName, 5, 1) = "l" Then
                Me.OpçãoLigação = True
                Me.NumItensAdicionados = Me.NumItensAdicionados + 1
                Call Me.MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewPoint, Me.NumItensAdicionados, Me.MyIndex)
            End If

            ' An accidental dropped at or left of EspaçoAcidentes sets the lasting accidental,
            ' which can only be flat or sharp. One dropped further right sets a single accidental,
            ' which can also be natural ("Beq").
            If (Mid(MyCharName, 5, 1) = "W") And (NewPoint.X <= Me.EspaçoAcidentes) Then
                If Mid(MyCharName, 8, 3) = "Bem" Then
                    Me.AcidentePermanente = "Bemól"
                End If
                If Mid(MyCharName, 8, 3) = "Sus" Then
                    Me.AcidentePermanente = "Sustenido"
                End If
                Me.NumItensAdicionados = Me.NumItensAdicionados + 1
                Call Me.MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewPoint, Me.NumItensAdicionados, Me.MyIndex)
            ElseIf (Mid(MyCharName, 5, 1) = "W") And (NewPoint.X > Me.EspaçoAcidentes) Then
                If Mid(MyCharName, 8, 3) = "Bem" Then
                    Me.AcidenteIsolado = "Bemól"
                End If
                If Mid(MyCharName, 8, 3) = "Sus" Then
                    Me.AcidenteIsolado = "Sustenido"
                End If
                If Mid(MyCharName, 8, 3) = "Beq" Then
                    Me.AcidenteIsolado = "Bequadro"
                End If
                Me.NumItensAdicionados = Me.NumItensAdicionados + 1
                Call Me.MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewPoint, Me.NumItensAdicionados, Me.MyIndex)
            End If

            If Mid(MyCharName, 5, 1) = "p" Then
                ' Rests are timed through TemporizaçãoDaPausa before being recorded like the other
                ' items.
                Call Me.TemporizaçãoDaPausa(NotaFinalNoDrop, MyCharName)
                Me.NumItensAdicionados = Me.NumItensAdicionados + 1
                Call Me.MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, NewPoint, Me.NumItensAdicionados, Me.MyIndex)
            End If

        End If

        ' Indexes 0 to 9 step up to 1 to 10. At 10, SubMemPautaManual writes no slot and starts
        ' the index again at 0.
        If IndiceMemPautaManual >= 0 And IndiceMemPautaManual <= 9 Then
            ''Proteção para a memória Pauta que conta de 0 até 9
            IndiceMemPautaManual = IndiceMemPautaManual + 1
            ' The index moves up before the snapshot, so the new background goes one slot above
            ' the image it was drawn on. For example, after three drops slots 0 to 3 are filled
            ' and the index is 3.
            SubMemPautaManual(IndiceMemPautaManual)
        End If

    End Sub
    ''' <summary>
    ''' The parameter has the same name as the field, so Me. is needed where the field itself is
    ''' reset.
    ''' </summary>
    Private Sub SubMemPautaManual(ByVal IndiceMemPautaManual As Integer)
        On Error GoTo ErrorHandler

        If IndiceMemPautaManual <= 9 Then
            BitmapMemPautaManual(IndiceMemPautaManual) = PautaPictureBox.BackgroundImage
            ' The slot after it is cleared, so redo stops at this newest image.
            BitmapMemPautaManual(IndiceMemPautaManual + 1) = Nothing
        ElseIf IndiceMemPautaManual > 9 Then
            Me.IndiceMemPautaManual = 0
        End If
        Return
ErrorHandler:
        MsgBox("Erro Detectado na  Sub SubMemPautaManual..." & ErrorToString)
    End Sub

    ''' <summary>
    ''' From the example index 3, Undo goes to 2 and shows slot 2. At index 0 nothing happens, and
    ''' the message appears only for a negative index.
    ''' </summary>
    Private Sub ManualClearBtn_MouseClick(ByVal Sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler
        If IndiceMemPautaManual > 0 Then  ''Proteção para a Memória Pauta 
            IndiceMemPautaManual = IndiceMemPautaManual - 1 'UnDo'
            PautaPictureBox.BackgroundImage = BitmapMemPautaManual(IndiceMemPautaManual)
        ElseIf IndiceMemPautaManual < 0 Then
            MsgBox("Não Tem mais nada  em  memória...")
        End If
        Return
ErrorHandler:
        MsgBox("Erro Detectado na  Sub ManualClearBtn_MouseClick..." & ErrorToString)
    End Sub

    ''' <summary>
    ''' After that Undo, slot 3 is still filled, so Redo returns to index 3. A new drop at index 2
    ''' would instead overwrite slot 3.
    ''' </summary>
    Private Sub ManualRedrawBtn_MouseClick(ByVal Sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler
        ' Redo shows the slot above the current index, which after an Undo is the image stored by
        ' the later drop; past the newest image there is none and redo does nothing.
        If IndiceMemPautaManual <= 9 AndAlso BitmapMemPautaManual(IndiceMemPautaManual + 1) IsNot Nothing Then
            IndiceMemPautaManual = IndiceMemPautaManual + 1 'ReDo'
            PautaPictureBox.BackgroundImage = BitmapMemPautaManual(IndiceMemPautaManual)
        ElseIf IndiceMemPautaManual > 9 Then
            MsgBox("Atingiu o limite da  memória...")
        End If
        Return
ErrorHandler:
        MsgBox("Erro Detectado na  Sub ManualRedrawBtn_MouseClick..." & ErrorToString)
    End Sub

    ''' <summary>
    ''' Only OK rebuilds the empty staff through ReconstruçãoDaPautaVazia. Cancel and any other
    ''' answer leave the staff as it is.
    ''' </summary>
    Private Sub ManualReset_MouseClick(ByVal Sender As Object, ByVal e As EventArgs)


        On Error GoTo ErrorHandler
        Dim Msg As String = "Se Clicar em OK vai resetar o conteudo da pauta !"
        Dim Titulo As String = "OK para apagar - Cancel para sair"
        Dim Botões = MsgBoxStyle.OkCancel

        Dim Resultado = MsgBox(Msg, Botões, Titulo)

        If Resultado = MsgBoxResult.Cancel Then Return
        If Resultado = MsgBoxResult.Ok Then
            Call ReconstruçãoDaPautaVazia()

        Else

        End If

        Return


ErrorHandler:
        MsgBox("Erro Detectado na  Sub ManualReset_MouseClick..." & ErrorToString)

    End Sub

    ''' <summary>
    ''' Returns True when PautaNoteSup equals the index of a column in row 0 and Acidentes is
    ''' "Sustenidos" or "Bemóis". With sharps, NotaSolo gets the column name. With flats, it gets
    ''' the row 3 name in that column. In every other case, Return Nothing gives False for this
    ''' Boolean function, and NotaSolo keeps its old value.
    ''' </summary>
    Public Function DesignaçãoDaNotaPianoSup(ByVal PautaNoteSup As Byte) As Boolean

        On Error GoTo ErrorHandler  ' Em caso improvável de o click nao estar cabimbado numa coluna existente
        Dim PianoColIndex As Integer


        If Acidentes = "Sustenidos" Then
            For Each MyDgvCell As DataGridViewCell In Me.MemóriaPauta.Rows(0).Cells

                PianoColIndex = MyDgvCell.ColumnIndex

                If PianoColIndex = PautaNoteSup Then
                    Me.NotaSolo = MemóriaPauta.Columns(PianoColIndex).Name.ToString
                    Return True
                End If
            Next MyDgvCell
        End If

        ''Escolhi  Sustenido porque o Piano com  7 Brancas/ Pauta tem 8 Brancas
        If Acidentes = "Bemóis" Then
            For Each MyDgvCell As DataGridViewCell In Me.MemóriaPauta.Rows(0).Cells
                PianoColIndex = MyDgvCell.ColumnIndex

                If PianoColIndex = PautaNoteSup Then
                    Me.NotaSolo = MemóriaPauta.Rows(3).Cells(PianoColIndex).Value.ToString  'LINHA 3 Bemois Default
                    Return True
                End If
            Next MyDgvCell
        End If

        '  Se Sustenido >> Devolve o nome da coluna
        '  Se Bemois >> Devolve Nome por  Linha No3 por DEFAULT !

        Return Nothing

ErrorHandler:
        MsgBox("Detectado Erro na Function Designação da Nota  ....." & ErrorToString)

    End Function


End Class
