Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Media
Imports System.ComponentModel
Imports System.DBNull


Partial Public Class Form1
    Inherits Form

    'MIDI...... CHIP VARIABLES *************************************
    'Variáveis



    'Função de Retorno da Nota através da sua coordenada fornecida
    Private Function ObtençãoDaNotaPelaCoordenada(ByVal CoordY As Integer, ByVal MyCharName As String) As Boolean
        ' Any error, including an empty cell whose Value is Nothing, shows the message. The
        ' function then ends with its default value, False.
        On Error GoTo Here

        ' The loop uses the class field i, so after a match i still holds the matching column.
        ' Column 0 is never checked, and the first match wins.
        For i = 1 To MemóriaPauta.ColumnCount - 1 'MemóriaPauta.ColumnCount

            If Mid(MyCharName, 5, 1) = "#" And Mid(MyCharName, 6, 2) = "CS" Then
                ' Y 145 splits the drop area. At or above it the Y values come from row 1, or row
                ' 4 for flats. Below it they come from row 2, or row 5 for flats. Row 0 holds the
                ' numeric note.
                If (CoordY <= 145) Then  ' Clave de Sol Pauta Cima
                    If Val(MemóriaPauta.Rows(1).Cells(i).Value.ToString) = CoordY Then
                        ' A sharp only matches a column whose name starts with "#". A natural
                        ' ("n") at 111 accepts any column at that Y.
                        If (Mid((MemóriaPauta.Columns(i).Name), 1, 1)) = "#" Then

                            RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                            ' The cell text is converted to Integer implicitly, so a non-numeric
                            ' cell raises an error and goes to Here.
                            NotaFinalNoDrop = MemóriaPauta.Rows(0).Cells(i).Value.ToString
                            ColocaçãoGuiadaDaNota = MemóriaPauta.Rows(1).Cells(i).Value.ToString
                            Return True
                        End If
                    End If
                End If

                If (CoordY > 145) Then  ' Clave de Sol Pauta Baixo
                    If Val(MemóriaPauta.Rows(2).Cells(i).Value.ToString) = CoordY Then
                        If (Mid((MemóriaPauta.Columns(i).Name), 1, 1)) = "#" Then

                            RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                            NotaFinalNoDrop = MemóriaPauta.Rows(0).Cells(i).Value.ToString
                            ColocaçãoGuiadaDaNota = MemóriaPauta.Rows(2).Cells(i).Value.ToString
                            Return True
                        End If
                    End If
                End If
            End If


            If Mid(MyCharName, 5, 1) = "b" And Mid(MyCharName, 6, 2) = "CS" Then
                If (CoordY <= 145) Then  ' Clave de Fá Pauta  Movel Cima
                    If Val(MemóriaPauta.Rows(4).Cells(i).Value.ToString) = CoordY Then
                        ' Flat names live in row 3, not in the column name, so both the "b" test
                        ' and the returned name read row 3.
                        If (Mid((MemóriaPauta.Rows(3).Cells(i).Value.ToString), 1, 1)) = "b" Then

                            RetornaNomeDaNota = MemóriaPauta.Rows(3).Cells(i).Value.ToString
                            NotaFinalNoDrop = MemóriaPauta.Rows(0).Cells(i).Value.ToString
                            ColocaçãoGuiadaDaNota = MemóriaPauta.Rows(4).Cells(i).Value.ToString
                            Return True
                        End If
                    End If
                End If

                If (CoordY > 145) Then  ' Clave de Fá Pauta Movel Baixo
                    If Val(MemóriaPauta.Rows(5).Cells(i).Value.ToString) = CoordY Then
                        If (Mid((MemóriaPauta.Rows(3).Cells(i).Value.ToString), 1, 1)) = "b" Then

                            RetornaNomeDaNota = MemóriaPauta.Rows(3).Cells(i).Value.ToString
                            NotaFinalNoDrop = MemóriaPauta.Rows(0).Cells(i).Value.ToString
                            ColocaçãoGuiadaDaNota = MemóriaPauta.Rows(5).Cells(i).Value.ToString
                            Return True
                        End If
                    End If
                End If
            End If


            If Mid(MyCharName, 5, 1) = "n" And Mid(MyCharName, 6, 2) = "CS" Then

                If (CoordY <= 145) Then  ' Clave de Sol Pauta Cima
                    If Val(MemóriaPauta.Rows(1).Cells(i).Value.ToString) = CoordY Then
                        RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                        NotaFinalNoDrop = MemóriaPauta.Rows(0).Cells(i).Value.ToString
                        ColocaçãoGuiadaDaNota = MemóriaPauta.Rows(1).Cells(i).Value.ToString
                        Return True
                    End If
                End If

                If (CoordY > 145) Then  ' Clave de Sol Pauta Baixo
                    If Val(MemóriaPauta.Rows(2).Cells(i).Value.ToString) = CoordY Then
                        RetornaNomeDaNota = MemóriaPauta.Columns(i).Name
                        NotaFinalNoDrop = MemóriaPauta.Rows(0).Cells(i).Value.ToString
                        ColocaçãoGuiadaDaNota = MemóriaPauta.Rows(2).Cells(i).Value.ToString
                        Return True
                    End If
                End If
            End If

        Next i

        Return False
' The function reaches this point only through On Error. After the message it returns False, like
' a failed search.
Here:
        MsgBox("Detectado  Erro na Function ObtençãoDaNotaPelaCoordenada" & ErrorToString())

    End Function
    '***************************************************************************************************************************
    'Tratamento do EVENTO   CHARLABEl DRAGENTER
    '***************************************************************************************************************************

    Private Sub CharLabel_DragEnter(ByVal Sender As Object,
                              ByVal e As DragEventArgs) Handles PautaPictureBox.DragEnter
        On Error GoTo Here
        'Converte as coordenadas de ecra da DragEventArgs e para PictureBox em Start
        Start = PautaPictureBox.PointToClient(New Point(e.X, e.Y))
        '***********************************************************************************************************************
        'BLOCO IF Verificação (se é o nosso tipo de dados Permitidos)
        If Not (e.Data.GetDataPresent(GetType(Bitmap))) Then
            'Se o Objeto que estamos a puxar Arrastar do tipo Charlabel não é válido não pode fazer DropEffects
            'e Retorna
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        '***********************************************************************************************************************
        'BLOCO IF Verificação (se é o seu efeito nativo)
        'Se ele já está selecionado, pode considerá-lo
        'como um Mover operação só de deslocar
        If (e.AllowedEffect And DragDropEffects.Move) Then
            ' Move is tested first, so it wins when both Move and Copy are allowed. The DragOver
            ' handler is called at once so the entry position is handled immediately.
            e.Effect = DragDropEffects.Move
            CharLabel_DragOver(Sender, e)
            Exit Sub
        End If

        '***********************************************************************************************************************
        'BLOCO IF Verificação(Do Drop outside Component 
        'um Symbol que está na tooolBox Object 

        If (e.AllowedEffect And DragDropEffects.Copy) Then
            ' Copy is used only when Move is not allowed.
            e.Effect = DragDropEffects.Copy
            CharLabel_DragOver(Sender, e)
        End If

        Exit Sub
        '***********************************************************************************************************************
Here:
        MsgBox("Erro Detectado na  Sub " & "CharLabel_DragEnter..." & ErrorToString())
    End Sub


    '*******************************************************************************************************************
    'Tratamento do EVENTO DRAG DROP da MyCharName
    '*******************************************************************************************************************
    Private Sub CharLabel_DragDrop(Sender As Object,
                ByVal e As DragEventArgs) Handles PautaPictureBox.DragDrop

        '**********************************************************************************************************************
        'Adição de Bitmap à matriz de memória
        If IndiceMemPautaManual = 0 Then
            ' Slot 0 takes the staff before anything is drawn, so undoing back to index 0 shows
            ' the unmarked staff. Each drop assigns a new Target bitmap, so images held in earlier
            ' slots are not drawn over.
            BitmapMemPautaManual(IndiceMemPautaManual) = PautaPictureBox.BackgroundImage
        End If

        '**********************************************************************************************************************
        'Assume que o alvo será a nossa imagem
        Dim Target As New Bitmap(PautaPictureBox.BackgroundImage)

        'Assume que vamos desenhar diretamente
        Dim TargetGraphics As Graphics = Graphics.FromImage(Target)    'TargetGraphics é o Bitmap(Menos a Imagem)
        '**********************************************************************************************************************
        ' Drawing through g goes straight to the screen and is not kept. A repaint removes it, and
        ' only Target survives as the new background.
        Dim g As Graphics = PautaPictureBox.CreateGraphics()      'g é a  PictureBox Pauta
        '***********************************************************************************************************************
        ' DirectCast needs the label image to be a Bitmap; any other image type throws here.
        Dim Figure As Bitmap = DirectCast(CharLabel(MyIndex).Image, Bitmap) 'MyIndex é o valor do Index MyCharName
        '***********************************************************************************************************************
        'Já bem perto, precisamos de obter os pontos para onde a endereçar a MyCharName não feche com um label
        Dim PontoNaPauta As Point = PautaPictureBox.PointToClient(New Point(e.X - 5, e.Y))
        '***********************************************************************************************************************
        'Correção da referência do ponto com base  na coordenada
        'Deve corrigir no eixo dos Y para onde de facto devem cair
        Dim MODY As Integer = PontoNaPauta.Y Mod 5
        ' DiferençaY only decides whether rounding happens. When the drop Y equals
        ' ColocaçãoGuiadaDaNota no branch runs and Y is kept as it is.
        Dim DiferençaY As Integer = PontoNaPauta.Y - ColocaçãoGuiadaDaNota

        ' This rounds the drop Y to the nearest multiple of 5: a remainder of 3 or 4 rounds up, 0
        ' to 2 rounds down. For example, 123 becomes 125 and 122 becomes 120. Both signs of
        ' DiferençaY round the same way.
        If DiferençaY > 0 And MODY > 2 Then
            PontoNaPauta.Y = PontoNaPauta.Y + (5 - MODY)
        ElseIf DiferençaY > 0 And MODY <= 2 Then
            PontoNaPauta.Y = PontoNaPauta.Y - MODY
        ElseIf DiferençaY < 0 And MODY <= 2 Then
            PontoNaPauta.Y = PontoNaPauta.Y - MODY
        ElseIf DiferençaY < 0 And MODY > 2 Then
            PontoNaPauta.Y = PontoNaPauta.Y + (5 - MODY)
        End If

        ' The fixed offset of 16 is applied after rounding, so a drop rounded to 125 is drawn and
        ' stored at Y 109.
        PontoNaPauta.Y = PontoNaPauta.Y - 16    ' algoritmo de correção do y
        '************************************************************************************************************************
        ' CopyFromScreen reads screen coordinates, so the same snapped point is converted back to
        ' screen space here.
        Dim PontoNoEcrã As Point = PautaPictureBox.PointToScreen(PontoNaPauta)
        '***********************************************************************************************************************
        'Aqui o que é feito é um desenho rápido da nota na Pauta 
        With g
            .DrawImage(Figure, PontoNaPauta)          'Isto desenha a imagem da figura (electrão , nota,pausa,Acelerar,Desacelerar) 
                                                    'na PictPauta ,Coordenadas da Pict nas Coordenadas X ,Y (Sem alterar a imagem )
            Application.DoEvents()                  ' Dá tempo para o controlo da pictBox refrescar,depois de reentrância
            g.Clip.Dispose()
        End With
        '************************************************************************************************************************
        Try
            ' The stored image gets the figure only by copying screen pixels at PontoNoEcrã. These
            ' are the pixels just drawn through g, so the drop area must be showing on screen when
            ' this runs.
            TargetGraphics.CopyFromScreen(PontoNoEcrã, PontoNaPauta, Figure.Size)
            g.Dispose()
            'This is a possible way to set the isClicked to false.
            IsClicked = False
            ' This line runs only if the screen copy succeeded. If the copy failed, the catch
            ' shows the error and leaves the background unchanged, and the drop is not recorded.
            InfoNoteLaBel.Visible = False
            InfoNoteLaBel.BackColor = Color.Transparent
            'Esta é a Parte em que  actualiza a Pauta com as MyCharNames.
            'The part where it updateds the screen with the picture

            PautaPictureBox.BackgroundImage = Target

        Catch ex As Exception
            MsgBox("Erro Detectado na  Sub " & "CharLabel_DragDrop..." & ex.Message)
            Exit Sub
        Finally
            ' TargetGraphics is disposed on both paths. Target itself is kept as the background, so
            ' it must not be disposed.
            TargetGraphics.Dispose()
        End Try

        '************************************************************************************************************************
        'Controla as diferentes fontes de Entidades ( Notas , Pausas etc..) 
        '************************************************************************************************************************
        'IF BLOKK Controla Entre Arrastar 
        '**********************************************************************************************************************
        If Mid(MyCharName, 6, 2) = "CS" = True Then ' Condição para executar este código, clave de Sol

            '*****************************************************************************************************************
            ' Itens Com Origem em MyCharName CS  
            '*****************************************************************************************************************
            'Função que  Calcula o Tempo da Nota 
            '*****************************************************************************************************************
            TemporizaçãoDaNota(NotaFinalNoDrop, MyCharName)
            ' The count goes up before recording, so the first recorded item is number 1 and each
            ' item gets the next number.
            NumItensAdicionados = NumItensAdicionados + 1
            MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, PontoNaPauta, NumItensAdicionados, MyIndex)
            ' A CS drop skips the SS block below and, like every drop, reaches the undo snapshot
            ' at the end of this sub.

            'IF block END  Controla Entre Arrastar
            '***********************************************************************************************************************
        End If

        'IfBlock Controla Entre Item Clave de Sol e Prima versão
        '**********************************************************************************************************************

        ' Names whose chars 6-7 are neither CS nor SS are still drawn into the background and
        ' snapshotted, but they are not recorded. Every SS drop first plays the same fixed
        ' arguments through PlayMusicalNote, wherever it lands.
        If Mid(MyCharName, 6, 2) = "SS" = True Then ' Condição para executar este código, clave de Fá

            'Plays the desired NoteON SoundMIDI..... CHIP At ****************************************************************************

            PlayMusicalNote(60, VolumeKey, 2)

            'Plays the desired NoteON SoundMIDI..... CHIP End ****************************************************************************
            'Formula OK para comprensão o tipo de Nota a selecionar
            If Mid(MyCharName, 5, 1) = "c" = True Then 'Somente para Notas SS

                '*************************************************************************************************************
                'Função que  Calcula o Tempo da Nota 
                '*************************************************************************************************************
                Compasso = Mid(MyCharName, 8, 2)
                ' Compasso was just set from chars 8-9 of the name. A non-numeric pair throws
                ' there, and since this sub has no handler, the drop is not recorded.
                NumItensAdicionados = NumItensAdicionados + 1
                MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, PontoNaPauta, NumItensAdicionados, MyIndex)
            End If
            '*********************************************************************************************************************

            'Ligação end 
            '*********************************************************************************************************************

            If Mid(MyCharName, 5, 1) = "l" = True Then  'Somente para Ligação 

                '*************************************************************************************************************
                ' Função e Inscrição na memorização da Instruction ----------------------------------------------------------

                OpçãoLigação = True
                ' Only this line sets OpçãoLigação, and nothing in this sub sets it back to False.
                NumItensAdicionados = NumItensAdicionados + 1
                MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, PontoNaPauta, NumItensAdicionados, MyIndex)
            End If

            '*********************************************************************************************************************

            'Acidentes end 
            '*********************************************************************************************************************
            If Mid(MyCharName, 5, 1) = "w" And (PontoNaPauta.X <= EspaçoAcidentes) Then  'Somente para AT Permanentes
                ' Permanent accidentals are taken only at or left of EspaçoAcidentes and only
                ' accept Bem or Sus. Beq is read only for isolated accidentals.
                If Mid(MyCharName, 8, 3) = "Bem" = True Then AcidentePermanente = "Bemól" 'Somelier de ATypeNumber 11
                If Mid(MyCharName, 8, 3) = "Sus" = True Then AcidentePermanente = "Sustenido" 'Somelier de ATypeNumber 11
                'Função Memória  do item Inscrição na Instrutions

                NumItensAdicionados = NumItensAdicionados + 1
                MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, PontoNaPauta, NumItensAdicionados, MyIndex)

            ElseIf Mid(MyCharName, 5, 1) = "w" And (PontoNaPauta.X > EspaçoAcidentes) Then  'Somente para AT Isolados
                'Somelier de ATypeNumber 
                If Mid(MyCharName, 8, 3) = "Bem" = True Then AcidenteIsolado = "Bemól"
                If Mid(MyCharName, 8, 3) = "Sus" = True Then AcidenteIsolado = "Sustenido"
                If Mid(MyCharName, 8, 3) = "Beq" = True Then AcidenteIsolado = "Bequadro"
                'Função Memória  do item Inscrição na Instrutions
                NumItensAdicionados = NumItensAdicionados + 1
                ' If chars 8-10 match none of the three codes, AcidenteIsolado keeps its previous
                ' value, yet the item is still recorded.
                MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, PontoNaPauta, NumItensAdicionados, MyIndex)
                'Ocorreu um evento  de DRAGDROP de Acidente Isolado ou Permanente e que foi Adicionado à MatrizDasNotasAdicionadasManualmente
            End If
            'Fim de Func  AT

            '*********************************************************************************************************************

            'Pausa end 
            '*********************************************************************************************************************
            If Mid(MyCharName, 5, 1) = "p" = True Then  'Somente para Pausas SS


                '*************************************************************************************************************
                ' Função que  Calcula o Tempo da Pausa 
                '*************************************************************************************************************
                TemporizaçãoDaPausa(NotaFinalNoDrop, MyCharName)
                NumItensAdicionados = NumItensAdicionados + 1
                MatrizDasNotasAdicionadasManualmente(MyCharName, NotaFinalNoDrop, PontoNaPauta, NumItensAdicionados, MyIndex)
                '*************************************************************************************************************
            End If
            'IF block END  Controla Entre Arrastar
            '***********************************************************************************************************************

        End If
        'IfBlock Controla Entre Item Clave de Fá e Sol Segunda Versão
        '**********************************************************************************************************************

        If IndiceMemPautaManual >= 0 And IndiceMemPautaManual <= 9 Then
            ' The snapshot index only advances while it is 0 to 9; at 10 SubMemPautaManual starts it
            ' again at 0. A drop made after an undo stores at index + 1 and clears the slot after
            ' it, so redo stops at this newest image.
            IndiceMemPautaManual = IndiceMemPautaManual + 1
            SubMemPautaManual(IndiceMemPautaManual)
        End If

    End Sub


    Private Sub SubMemPautaManual(IndiceMemPautaManual As Integer)
        '*******************************************************************************************************************
        On Error GoTo Here
        If IndiceMemPautaManual <= 9 Then
            ' This stores a reference to the current background in the slot given by the
            ' parameter; only slots 0 to 9 are written.
            BitmapMemPautaManual(IndiceMemPautaManual) = PautaPictureBox.BackgroundImage
            BitmapMemPautaManual(IndiceMemPautaManual + 1) = Nothing
        ElseIf IndiceMemPautaManual > 9 Then
            Me.IndiceMemPautaManual = 0
        End If
        Exit Sub
Here:
        MsgBox("Erro Detectado na  Sub " & "SubMemPautaManual..." & ErrorToString())
    End Sub

    ' Calcula o Tempo da Nota: chars 2-4 of the code name hold the figure's rank, 1 for the
    ' semibreve, and each rank halves the length, 16384 ticks for the semibreve as on the keys.
    Private Sub TemporizaçãoDaNota(ByVal Nota As Integer, ByVal MyCharName As String)
        UltimaNotaMusical = 16384 / 2 ^ (Val(Mid(MyCharName, 2, 3)) - 1)
    End Sub

    ' Calcula o Tempo da Pausa, by the same rank as the notes.
    Private Sub TemporizaçãoDaPausa(ByVal Nota As Integer, ByVal MyCharName As String)
        Silencio = 16384 / 2 ^ (Val(Mid(MyCharName, 2, 3)) - 1)
    End Sub

    ' Records drop number N (from 1): its code name, the note under it, where it fell and its palette index.
    Private Sub MatrizDasNotasAdicionadasManualmente(ByVal MyCharName As String, ByVal Nota As Integer,
                                                     ByVal Ponto As Point, ByVal N As Integer, ByVal Índice As Integer)
        ReDim Preserve MatNotasDragDrop(N), MatSomDragDrop(N), MatPosDragDrop(N), MatIndexDragDrop(N)
        MatNotasDragDrop(N) = MyCharName
        MatSomDragDrop(N) = Nota
        MatPosDragDrop(N) = Ponto
        MatIndexDragDrop(N) = Índice
    End Sub

    Private Sub ManualClearBtn_MouseClick(Sender As Object, e As EventArgs)
        '*******************************************************************************************************************
        'Evento Clique Manual Clear
        '*******************************************************************************************************************
        On Error GoTo Here
        ' Undo steps back one slot and shows its image. At index 0 it does nothing and shows no
        ' message.
        If IndiceMemPautaManual > 0 Then
            IndiceMemPautaManual -= 1
            ' Stepping the index back does not clear later slots, so redo can return to them until
            ' a new drop overwrites the next one.
            PautaPictureBox.BackgroundImage = BitmapMemPautaManual(IndiceMemPautaManual)
        ElseIf IndiceMemPautaManual < 0 Then
            MsgBox("Não Tem mais nada " & " em " & " memória...")
        End If
        Exit Sub
Here:
        MsgBox("Erro Detectado na  Sub " & "ManualClearBtn_MouseClick..." & ErrorToString())
    End Sub

    Private Sub ManualRedrawBtn_MouseClick(Sender As Object, e As EventArgs)

        '*******************************************************************************************************************
        On Error GoTo Here
        If IndiceMemPautaManual <= 9 AndAlso BitmapMemPautaManual(IndiceMemPautaManual + 1) IsNot Nothing Then
            ' Redo moves forward first, then shows that slot, only while a later image is there. It
            ' shares its index with undo and with new drops.
            IndiceMemPautaManual += 1
            PautaPictureBox.BackgroundImage = BitmapMemPautaManual(IndiceMemPautaManual)
        ElseIf IndiceMemPautaManual > 9 Then
            MsgBox("Atingiu o limite" & " da " & " memória...")
        End If
        Exit Sub
Here:
        MsgBox("Erro Detectado na  Sub " & "ManualRedrawBtn_MouseClick..." & ErrorToString())
    End Sub

    Private Sub ManualReset_MouseClick(Sender As Object, e As EventArgs)
        On Error GoTo Here

        'Evento Clique Manual Reset
        '*******************************************************************************************************************
        Dim msgtest As MsgBoxResult
        msgtest = MsgBox("Se Clicar em OK vai resetar o conteudo da pauta !", MsgBoxStyle.OkCancel, "OK para apagar - Cancel para sair")

        ' Only OK rebuilds the staff. Cancel, or closing the box with Esc, leaves everything
        ' unchanged.
        If msgtest = MsgBoxResult.Cancel Then
            Exit Sub
        ElseIf msgtest = MsgBoxResult.Ok Then
            ReconstruçãoDaPautaVazia()
        Else
            'Nada Default Do Message Box
        End If

        Exit Sub
Here:
        MsgBox("Erro Detectado na  Sub " & "ManualReset_MouseClick..." & ErrorToString())
    End Sub

    Public Function DesignaçãoDaNotaPianoSup(ByVal PautaNoteSup As Byte) As Boolean
        '----------------------------------------------------------------------------------------------
        On Error GoTo Here
        Dim CellNumberCol As Integer

        ' Acidentes must be exactly "Sustenidos" or "Bemóis". Any other value returns False and
        ' leaves NotaSolo unchanged.
        If Acidentes = "Sustenidos" Then

            ' The row 0 cells are walked only to find the column whose index equals PautaNoteSup.
            ' A value past the last column returns False.
            For Each cell As DataGridViewCell In MemóriaPauta.Rows(0).Cells
                CellNumberCol = cell.ColumnIndex

                If CellNumberCol = PautaNoteSup Then
                    ' With sharps the name is the column name. With flats it comes from row 3 of
                    ' the same column.
                    NotaSolo = MemóriaPauta.Columns(CellNumberCol).Name.ToString
                    Return True
                End If
            Next
        End If

        If Acidentes = "Bemóis" Then
            For Each cell As DataGridViewCell In MemóriaPauta.Rows(0).Cells
                CellNumberCol = cell.ColumnIndex

                If CellNumberCol = PautaNoteSup Then
                    NotaSolo = MemóriaPauta.Rows(3).Cells(CellNumberCol).Value.ToString
                    Return True
                End If
            Next
        End If
        Return False
        '------------------------------------------------------------------------------------------------------------------

Here:
        MsgBox("Detectado Erro na Function " & "Designação da Nota  ....." & ErrorToString())

    End Function

    Public Function DesignaçãoDaNotaPianoInf(ByVal PautaNoteInf As Byte) As Boolean
        On Error GoTo Here
        Dim CellNumberCol As Integer

        If Acidentes = "Sustenidos" Then

            ' This follows the same rule as DesignaçãoDaNotaPianoSup but writes NotaChords, and
            ' walks row 2 only to enumerate the columns.
            For Each cell As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                CellNumberCol = cell.ColumnIndex

                If CellNumberCol = PautaNoteInf Then
                    NotaChords = MemóriaPauta.Columns(CellNumberCol).Name.ToString
                    Return True
                End If
            Next
        End If

        If Acidentes = "Bemóis" Then
            For Each cell As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                CellNumberCol = cell.ColumnIndex


                If CellNumberCol = PautaNoteInf Then
                    NotaChords = MemóriaPauta.Rows(3).Cells(CellNumberCol).Value.ToString
                    Return True
                End If
            Next
        End If
        Return False
        '--------------------------------------------------------------------------------------------------------------
Here:
        MsgBox("Detectado Erro na Function " & "Designação da Nota  ....." & ErrorToString())
    End Function

    Public Function DesignaçãoDaNotaPianoInfChords(ByVal PautaNoteChords1 As Byte,
                                                   ByVal PautaNoteChords2 As Byte,
                                                   ByVal PautaNoteChords3 As Byte,
                                                   ByVal PautaNoteChords4 As Byte) As Boolean
        'Retorna o Nome da Nota baseado nas coordenadas já tradezidas para byte
        'INPUTS  : 4 variáveis de entrada codificadas de acordo com as colunas da MemoriaPauta 
        'onde as notas estão escritas; 1,2,3 e 4
        'OUTPUTS : 4 Strings com os nomes das respectivas notas 
        '------------------------------------------------------------------------------------------------------------
        On Error GoTo Here

        Dim CellNumberChords() As Integer

        ReDim CellNumberChords(4)


        Dim NotaInput() As Integer          'Array da notas Input dos parâmetros para Chords
        Dim j As Integer                      'Validation Parameter flag

        ' Both arrays are sized 0 to 4 so that indexes 1 to 4 match the parameter numbers; index 0
        ' is unused.
        ReDim NotaInput(4)

        NotaInput(1) = PautaNoteChords1
        NotaInput(2) = PautaNoteChords2
        NotaInput(3) = PautaNoteChords3
        NotaInput(4) = PautaNoteChords4

        If Acidentes = "Sustenidos" Then

            For Each cell As DataGridViewCell In MemóriaPauta.Rows(2).Cells

                CellNumberChords(1) = cell.ColumnIndex


                For j = 1 To 4
                    If CellNumberChords(1) = NotaInput(j) = True Then
                        ' NotaChordsName must already be allocated up to index 4. Entries whose
                        ' parameter matches no column keep their old text, and the message shows
                        ' each note found.
                        NotaChordsName(j) = MemóriaPauta.Columns(CellNumberChords(1)).Name.ToString
                        MsgBox("Tocou a nota :  " & NotaChordsName(j))
                    End If
                Next

            Next
            Return True
        End If

        If Acidentes = "Bemóis" Then

            For Each cell As DataGridViewCell In MemóriaPauta.Rows(2).Cells
                CellNumberChords(1) = cell.ColumnIndex

                For j = 1 To 4
                    If CellNumberChords(1) = NotaInput(j) Then
                        NotaChordsName(j) = MemóriaPauta.Rows(3).Cells(CellNumberChords(1)).Value.ToString
                        MsgBox("Tocou a nota :  " & NotaChordsName(j))
                    End If
                Next

            Next
            Return True
        End If
        Return False  'Ocorre quando nao encontra  nenhuma medida nos parâmetros
        '--------------------------------------------------------------------------------------------------------------
Here:
        MsgBox("Detectado Erro na Function " & "Designação da Nota  ....." & ErrorToString())
    End Function

End Class
