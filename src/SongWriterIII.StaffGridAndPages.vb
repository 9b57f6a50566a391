' Builds the MemóriaPauta grid that holds the screen Y position of every note column, and adds the
' buttons that page through the stored staff bitmaps. ConstruindoMemóriaPautaComSustenidos names
' the columns from the sharp note order and adds three rows: the column numbers, the upper-staff Y
' values and the lower-staff Y values. Each Y value is worked out from AlturaDaPauta and the
' octave digit read from the note name. AdicionandoLinhasMemóriaPautaComBemóis must run after it:
' it writes the flat note names into row 3 and then appends the flat Y rows, giving six rows in
' all. ComandosParaGerirEscritaNaPauta creates four buttons at run time. Their MouseDown handlers
' step MemPautaSup or MemPautaInf through BitmapMemPautaSup or BitmapMemPautaInf, and move the
' shared CoordenadaXSup and CoordenadaXInf by EspassamentoEntreNotas at each step.
Partial Public Class SongWriterIII
    Inherits Form




    ' MemóriaDePauta  GRID  de apontamento-


    Public Sub ConstruindoMemóriaPautaComSustenidos()
        'DESENHÇANDO NO MEMÓRIA DE PAUTA COM A ORDEM-DAS-NOTAS-COM SUSTENIDOS
        ' Para Desenhar a Tabela de Memória da Pauta Clássica

        On Error GoTo Erro_Detectado
        ' Both arrays are resized to ColCount entries at 21. Index 0 holds the row label and
        ' indexes 1 to ColCount − 1 hold the Y value of each note column, stored as text.
        Dim NotasMSupInf(), NotasMInfInf() As String                                                            ' ARRAY de Memórias LINHAS
        ' Column 0 is named from element 0 of the same order, but both loops below start at 1, so
        ' column 0 only ever receives the row label.
        For i = 0 To ColCount - 1                                                                               ' PARA DAR NOME ÀS COLUNAS
            Me.MemóriaPauta.Columns(i).Name = OrdemDasNotasComSustenidos(i)

        Next i
        ReDim NotasMSupInf(ColCount - 1), NotasMInfInf(ColCount - 1)                                            ' Re-Dimensionamento dos arrays de linhas de memória
        Dim PosiçãoDaNotaNaPauta() As Short, AlturaDoCompasso, AlturaInferiorMPI, AlturaSuperiorMPI, AlturaInferiorMPS As Integer             ' VARIÁVEIS ç CONVERSÃO'
        Dim PosiçãoDaNotaNaPautaLX, PosiçãoDaNotaNaPautaFX As Short
        ' With AlturaDaPauta = 600 these give AlturaDoCompasso = 20, AlturaInferiorMPI = 200,
        ' AlturaSuperiorMPI = 400 − 40 = 360 and AlturaInferiorMPS = 600 + 10 = 610. Assigning the
        ' Double result of / to Integer or Short rounds it to a whole number.
        AlturaDoCompasso = Me.AlturaDaPauta / 30                                                                ' partir das medidas de arquitectura da pauta
        AlturaInferiorMPI = Me.AlturaDaPauta / 3                                                                'altura inferior da ultima linha (6º linha)
        AlturaSuperiorMPI = 2 * Me.AlturaDaPauta / 3 - 2 * (AlturaDoCompasso)                                   'altura superior da 1ª linha inferior externa da 1ª (5ª linha)
        AlturaInferiorMPS = Me.AlturaDaPauta + 1 * (AlturaDoCompasso / 2)                                       ' altura superior da inferior externa
        ' Both loops below share this array, and each loop writes index i when one of its branches
        ' matches that column.
        ReDim PosiçãoDaNotaNaPauta(ColCount - 1)                                                                ' LINHA DE VARIÁVEIS
        ' Both strings start as Nothing, which & treats as empty, so the first append gives just
        ' "value,".
        Dim NrStringMSupInf, NrStringMInfInf As String                                                          ' STRING DE COMPRIMENTOS
        NrStringMSupInf = Nothing
        NrStringMInfInf = Nothing


        '-------------------------------Cálculos para amarzenar na memória-----------------------------------------------------
        For i = 1 To (ColCount - 1)
            ' n$ and j are declared inside the loop with no initializer, so VB keeps their values
            ' from the previous pass. When the chosen character is not numeric, j stays at the
            ' previous column's octave.
            Dim n$
            Dim j As Integer
            ' This uses the LX left by the previous column and is recomputed by whichever branch
            ' below matches.
            PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
            ' Reads the octave digit at a fixed character position: 4 by default, 5 when the name
            ' starts with "#" or "SOL", and 6 when it starts with "#SOL". The later test overrides
            ' the earlier ones, so a "#SOL" name ends at position 6.
            n$ = Mid$(Me.OrdemDasNotasComSustenidos(i), 4, 1)
            If (Mid$(Me.OrdemDasNotasComSustenidos(i), 1, 1) = "#") Then
                n$ = Mid$(Me.OrdemDasNotasComSustenidos(i), 5, 1)
            End If
            If (Mid$(Me.OrdemDasNotasComSustenidos(i), 1, 3) = "SOL") Then
                n$ = Mid$(Me.OrdemDasNotasComSustenidos(i), 5, 1)
            End If
            If (Mid$(Me.OrdemDasNotasComSustenidos(i), 1, 4) = "#SOL") Then
                n$ = Mid$(Me.OrdemDasNotasComSustenidos(i), 6, 1)
            End If
            ' j is the zero-based octave: digit 1 gives j = 0, and digit 3 gives j = 2.
            If IsNumeric(n$) Then j = Val(n$) - 1
            ' Maps the column's place in its twelve-column octave, k = i − 12j, to a staff step LX
            ' from 1 to 7. The mapping is k 1–2 → 1, 3–4 → 2, 5 → 3, 6–7 → 4, 8–9 → 5, 10–11 → 6,
            ' 12 → 7, so each sharped column shares the step of the column before it. Each octave
            ' adds 7 steps.
            If (i = 1 + 12 * j) Or (i = 2 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 1 + 7 * j
                ' Each step raises the note by half of AlturaDoCompasso on screen. With
                ' AlturaDoCompasso = 20, i = 15 and j = 1 give k = 3, LX = 9 and FX = 10 × 8 = 80,
                ' so Y = 360 − 80 − CorrecçãoYPautaS.
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 3 + 12 * j) Or (i = 4 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 2 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 5 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 3 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 6 + 12 * j) Or (i = 7 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 4 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 8 + 12 * j) Or (i = 9 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 5 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 10 + 12 * j) Or (i = 11 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 6 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 12 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 7 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            ' A position outside the band 0 to AlturaSuperiorMPI is replaced by −5, which lies
            ' above the top edge of that band.
            If (PosiçãoDaNotaNaPauta(i) < 0) Or (PosiçãoDaNotaNaPauta(i) > AlturaSuperiorMPI) Then PosiçãoDaNotaNaPauta(i) = -5
            NotasMSupInf(i) = PosiçãoDaNotaNaPauta(i)                                                               'ARMAZENAMENTO NO ARRAY de MEMÓRIA de PAUTA
            ' The label is rewritten on every pass. It becomes the first element of the upper
            ' row's string at 151.
            NotasMSupInf(0) = "Piano Superior-#Y"
            ' Every value is followed by a comma, so the string ends with one. Split at 170 then
            ' yields an empty element after the last value.
            NrStringMSupInf = NrStringMSupInf & PosiçãoDaNotaNaPauta(i) & ","                                       ' STRING a copiar no array de utilização 
        Next i                                                                                                      '--------------------------------------------------------------------------------
        ' Uses the same octave parsing and step mapping as the loop above, but measures from
        ' AlturaInferiorMPS with CorrecçãoYPautaI to get lower-staff positions. At 93, LX starts
        ' from the last value the upper loop left.
        For i = 1 To (ColCount - 1)
            Dim n$
            Dim j As Integer
            PosiçãoDaNotaNaPautaFX = ((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1)
            n$ = Mid$(Me.OrdemDasNotasComSustenidos(i), 4, 1)
            If (Mid$(Me.OrdemDasNotasComSustenidos(i), 1, 1) = "#") Then
                n$ = Mid$(Me.OrdemDasNotasComSustenidos(i), 5, 1)
            End If
            If (Mid$(Me.OrdemDasNotasComSustenidos(i), 1, 3) = "SOL") Then
                n$ = Mid$(Me.OrdemDasNotasComSustenidos(i), 5, 1)
            End If
            If (Mid$(Me.OrdemDasNotasComSustenidos(i), 1, 4) = "#SOL") Then
                n$ = Mid$(Me.OrdemDasNotasComSustenidos(i), 6, 1)
            End If
            If IsNumeric(n$) Then j = Val(n$) - 1
            If (i = 1 + 12 * j) Or (i = 2 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 1 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                ' With the figures above, LX = 9 gives 610 − 80 − CorrecçãoYPautaI.
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 3 + 12 * j) Or (i = 4 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 2 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 5 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 3 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 6 + 12 * j) Or (i = 7 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 4 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 8 + 12 * j) Or (i = 9 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 5 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 10 + 12 * j) Or (i = 11 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 6 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 12 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 7 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            ' A lower-staff position outside AlturaInferiorMPI to AlturaDaPauta becomes
            ' AlturaInferiorMPS + 5 (615 with AlturaDaPauta = 600), which is below AlturaDaPauta.
            If (PosiçãoDaNotaNaPauta(i) < AlturaInferiorMPI) Or (PosiçãoDaNotaNaPauta(i) > AlturaDaPauta) Then PosiçãoDaNotaNaPauta(i) = AlturaInferiorMPS + 5
            NotasMInfInf(i) = PosiçãoDaNotaNaPauta(i)                                                               'ARMAZENAMENTO NO ARRAY de MEMÓRIA de PAUTA
            NrStringMInfInf = NrStringMInfInf & PosiçãoDaNotaNaPauta(i) & ","                                       ' STRING a copiar no array de utilização 
        Next i
        NotasMInfInf(0) = "Piano Inferior-#Y"

        '--------------------CONSTRUÇÃO DAS MEMÓRIAS AQUI ------------------------------------------------------------------------------


        'Adicionar Primeira  linha a memória de Pauta : NrStringMSupInf    '#################################################################

        NrStringMSupInf = NotasMSupInf(0) & "," & NrStringMSupInf
        ' Putting the label first lines the split array up with the grid: element 0 goes to column
        ' 0 and element i to column i.
        NrStringMInfInf = NotasMInfInf(0) & "," & NrStringMInfInf

        ' AdicionandoLinhasMemóriaPautaComBemóis relies on this row order: row 0 holds the column
        ' numbers, row 1 the upper-staff sharp Y values and row 2 the lower-staff ones.
        With MemóriaPauta
            .Rows.Add()                                                                                             'Acrescenta uma linha
            'Numera as colunas de 0 a nr -1
            For i = 0 To ColCount - 1
                ' Each cell of row 0 gets its column index, and then cell 0 is overwritten with a
                ' text label.
                .Rows(0).Cells(i).Value = i
            Next i
            .Rows(0).Cells(0).Value = "Enumeração"
            'Ajusta ás células à Escrita
            .AutoSize = True

            ' The Beige bold style applies to all row headers of the grid, not only to the rows
            ' added here.
            Dim LnsNum As New DataGridViewCellStyle
            LnsNum.BackColor = Color.Beige
            LnsNum.Font = New Font("Verdana", 8, FontStyle.Bold)
            .RowHeadersDefaultCellStyle = LnsNum

            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken
            ' Row 1 holds the upper-staff Y values, one per note column.
            .Rows.Add(NrStringMSupInf.Split(New Char() {","c}))                                                     'Adiciona a Array as Posições Y das Notas Sobescritas
            ' Row 2 holds the lower-staff Y values from the second loop.
            .Rows.Add(NrStringMInfInf.Split(New Char() {","c}))                                                     'Adiciona a Array as Posições Y das Notas Sobescritas

        End With

        ' Exit Sub stops the normal path from falling into the error handler below.
        Exit Sub

' Any runtime error above jumps here. The grid keeps whatever column names and rows were already
' set, and the sub returns after the message.
Erro_Detectado:
        MsgBox("Detectado Erro na Sub  ConstruindoMemóriaPautaComSustenidos:  " & ErrorToString())
    End Sub
    ''' <summary>
    ''' Must run after ConstruindoMemóriaPautaComSustenidos, because it writes into row index 3 and
    ''' appends rows 4 and 5 after the three rows that method adds.
    ''' </summary>
    Public Sub AdicionandoLinhasMemóriaPautaComBemóis()
        'ADICIONANDO LINHAS EM ÚLTIMO LUGAR PARA CORRIGIR A NOMENCLATURA DA TABELA DE MEMÓRIA DE PAUTA PARA A ORDEM DAS NOTAS HABITUAL

        On Error GoTo Erro_Detectado
        ' This new row is index 3 only when rows 0–2 already exist. Item(i, 3) below means column
        ' i, row 3.
        MemóriaPauta.Rows.Add()                                                                                             'acrescentando linha(4ª)
        MemóriaPauta.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised                                   'Arranjos Estéticos na linha
        For i = 0 To ColCount - 1
            ' Row 3 receives the flat note names, so that a grid column can be looked up under
            ' either spelling.
            MemóriaPauta.Item(i, 3).Value = OrdemDasNotasComBemóis(i)                               ' enchendo com a ordem das notas correcta - 4 linha de memória.
        Next i
        ' These arrays are sized directly with ColCount entries, as ReDim does in the sharp
        ' method. Index 0 again holds the label.
        Dim NotasMSupInf(ColCount - 1), NotasMInfInf(ColCount - 1) As String                                    ' Dimensionamento dos arrays de linhas de memória
        ' Same derived heights as the sharp method; with AlturaDaPauta = 600 they are 20, 200, 360
        ' and 610.
        Dim PosiçãoDaNotaNaPauta() As Short, AlturaDoCompasso, AlturaInferiorMPI, AlturaSuperiorMPI, AlturaInferiorMPS As Integer             ' VARIÁVEIS ç CONVERSÃO'
        Dim PosiçãoDaNotaNaPautaFX, PosiçãoDaNotaNaPautaLX As Short
        AlturaDoCompasso = Me.AlturaDaPauta / 30                                                                ' partir das medidas de arquitectura da pauta
        AlturaInferiorMPI = Me.AlturaDaPauta / 3                                                                'altura inferior da ultima linha (6º linha)
        AlturaSuperiorMPI = 2 * Me.AlturaDaPauta / 3 - 2 * (AlturaDoCompasso)                                   'altura superior da 1ª linha inferior externa da 1ª (5ª linha)
        AlturaInferiorMPS = Me.AlturaDaPauta + 1 * (AlturaDoCompasso / 2)                                       ' altura superior da inferior externa
        ReDim PosiçãoDaNotaNaPauta(ColCount - 1)                                                                ' LINHA DE VARIÁVEIS
        Dim NrStringMSupInf, NrStringMInfInf As String                                                          ' STRING DE COMPRIMENTOS
        NrStringMSupInf = Nothing
        NrStringMInfInf = Nothing


        '-------------------------------Cálculos para amarzenar na memória-----------------------------------------------------
        For i = 1 To (ColCount - 1)
            ' As in the sharp method, these locals keep their values between passes, so a
            ' non-numeric digit reuses the previous j.
            Dim n$
            Dim j As Integer
            PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
            ' Same octave-digit positions as the sharp method, but the accidental prefix tested is
            ' "b", so a "bSOL" name reads position 6.
            n$ = Mid$(Me.OrdemDasNotasComBemóis(i), 4, 1)
            If (Mid$(Me.OrdemDasNotasComBemóis(i), 1, 1) = "b") Then
                n$ = Mid$(Me.OrdemDasNotasComBemóis(i), 5, 1)
            End If
            If (Mid$(Me.OrdemDasNotasComBemóis(i), 1, 3) = "SOL") Then
                n$ = Mid$(Me.OrdemDasNotasComBemóis(i), 5, 1)
            End If
            If (Mid$(Me.OrdemDasNotasComBemóis(i), 1, 4) = "bSOL") Then
                n$ = Mid$(Me.OrdemDasNotasComBemóis(i), 6, 1)
            End If
            If IsNumeric(n$) Then j = Val(n$) - 1
            ' The flat mapping is k 1 → 1, 2–3 → 2, 4–5 → 3, 6 → 4, 7–8 → 5, 9–10 → 6, 11–12 → 7,
            ' so each flat column shares the step of the column after it. For example, i = 14 with
            ' j = 1 gives k = 2 and LX = 9, the same step that sharp column 15 gets.
            If (i = 1 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 1 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 2 + 12 * j) Or (i = 3 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 2 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 4 + 12 * j) Or (i = 5 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 3 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 6 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 4 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 7 + 12 * j) Or (i = 8 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 5 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 9 + 12 * j) Or (i = 10 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 6 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            If (i = 11 + 12 * j) Or (i = 12 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 7 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaSuperiorMPI - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaS
            End If
            ' Same clamp as the sharp upper row: anything outside 0 to AlturaSuperiorMPI becomes
            ' −5.
            If (PosiçãoDaNotaNaPauta(i) < 0) Or (PosiçãoDaNotaNaPauta(i) > AlturaSuperiorMPI) Then PosiçãoDaNotaNaPauta(i) = -5
            NotasMSupInf(i) = PosiçãoDaNotaNaPauta(i)                                                               'ARMAZENAMENTO NO ARRAY de MEMÓRIA de PAUTA
            ' The "bY" label tells the flat rows apart from the "#Y" rows of the sharp method.
            NotasMSupInf(0) = "Piano Superior-bY"
            NrStringMSupInf = NrStringMSupInf & PosiçãoDaNotaNaPauta(i) & ","                                       ' STRING a copiar no array de utilização 
        Next i                                                                                                      '--------------------------------------------------------------------------------
        ' The lower-staff pass for the flat order measures from AlturaInferiorMPS with
        ' CorrecçãoYPautaI, and LX starts from what the upper loop left.
        For i = 1 To (ColCount - 1)
            Dim n$
            Dim j As Integer
            PosiçãoDaNotaNaPautaFX = ((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1)
            n$ = Mid$(Me.OrdemDasNotasComBemóis(i), 4, 1)
            If (Mid$(Me.OrdemDasNotasComBemóis(i), 1, 1) = "b") Then
                n$ = Mid$(Me.OrdemDasNotasComBemóis(i), 5, 1)
            End If
            If (Mid$(Me.OrdemDasNotasComBemóis(i), 1, 3) = "SOL") Then
                n$ = Mid$(Me.OrdemDasNotasComBemóis(i), 5, 1)
            End If
            If (Mid$(Me.OrdemDasNotasComBemóis(i), 1, 4) = "bSOL") Then
                n$ = Mid$(Me.OrdemDasNotasComBemóis(i), 6, 1)
            End If
            If IsNumeric(n$) Then j = Val(n$) - 1
            If (i = 1 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 1 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 2 + 12 * j) Or (i = 3 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 2 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 4 + 12 * j) Or (i = 5 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 3 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 6 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 4 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 7 + 12 * j) Or (i = 8 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 5 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 9 + 12 * j) Or (i = 10 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 6 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            If (i = 11 + 12 * j) Or (i = 12 + 12 * j) Then
                PosiçãoDaNotaNaPautaLX = 7 + 7 * j
                PosiçãoDaNotaNaPautaFX = (((AlturaDoCompasso) / 2) * (PosiçãoDaNotaNaPautaLX - 1))
                PosiçãoDaNotaNaPauta(i) = (AlturaInferiorMPS - PosiçãoDaNotaNaPautaFX) - CorrecçãoYPautaI
            End If
            ' Lower positions outside AlturaInferiorMPI to AlturaDaPauta become AlturaInferiorMPS
            ' + 5, just as in the sharp method.
            If (PosiçãoDaNotaNaPauta(i) < AlturaInferiorMPI) Or (PosiçãoDaNotaNaPauta(i) > AlturaDaPauta) Then PosiçãoDaNotaNaPauta(i) = AlturaInferiorMPS + 5
            NotasMInfInf(i) = PosiçãoDaNotaNaPauta(i)                                                               'ARMAZENAMENTO NO ARRAY de MEMÓRIA de PAUTA
            NrStringMInfInf = NrStringMInfInf & PosiçãoDaNotaNaPauta(i) & ","                                       ' STRING a copiar no array de utilização 
        Next i
        NotasMInfInf(0) = "Piano Inferior-bY"

        '--------------------CONSTRUÇÃO DAS MEMÓRIAS AQUI ------------------------------------------------------------------------------
        NrStringMSupInf = NotasMSupInf(0) & "," & NrStringMSupInf
        ' Both strings end with a trailing comma, so each split array has one empty element after
        ' the last column value.
        NrStringMInfInf = NotasMInfInf(0) & "," & NrStringMInfInf
        ' These rows become index 4 (upper, flat) and index 5 (lower, flat), after the names row
        ' added at 184.
        With MemóriaPauta
            Dim LnsNum As New DataGridViewCellStyle
            LnsNum.BackColor = Color.Beige
            LnsNum.Font = New Font("Verdana", 8, FontStyle.Bold)
            .RowHeadersDefaultCellStyle = LnsNum
            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken                                           'Arranjos Estéticos na linha
            .Rows.Add(NrStringMSupInf.Split(New Char() {","c}))                                                     'Adiciona a Array as Posições Y das Notas Sobescritas
            .Rows.Add(NrStringMInfInf.Split(New Char() {","c}))                                                     'Adiciona a Array as Posições Y das Notas Sobescritas
            .AutoSize = True
        End With

        ' Exit Sub stops the normal path from reaching the error message.
        Exit Sub

' On any runtime error the grid keeps the rows added so far, which may include row 3 without its Y
' rows.
Erro_Detectado:
        MsgBox("Detectado Erro na Sub AdicionandoLinhasMemóriaPautaComBemóis :  " & ErrorToString())
    End Sub
    ''' <summary>
    ''' Each call creates four new buttons and adds them to Me.Controls, so calling it twice doubles
    ''' the buttons.
    ''' </summary>
    Public Sub ComandosParaGerirEscritaNaPauta()
        ' Para Desenhar os botões de comando de Gestão de Memória da Pauta

        On Error GoTo Erro_Detectado

        ' Each resource image is scaled to 40 × 25, the same size the buttons get below.
        Dim GoOn As New Bitmap(My.Resources.GoOnSup, New Size(40, 25))
        Dim GoBack As New Bitmap(My.Resources.GoBackSup, New Size(40, 25))
        Dim GoOnB As New Bitmap(My.Resources.GoOnInf, New Size(40, 25))
        Dim GoBackB As New Bitmap(My.Resources.GoBackInf, New Size(40, 25))
        ' These locals share names with the events in the Handles clauses below, so the wiring to
        ' the buttons created here comes from the AddHandler lines.
        Dim GoOnSup, GoBackSup, GoOnInf, GoBackInf As Button
        GoOnSup = New Button()
        With GoOnSup
            ' The upper pair sits at y 550 and the lower pair at y 575. Forward buttons are at x
            ' 10 and back buttons at x 760.
            .Location = New Point(10, 550)
            .Size = New Size(40, 25)
            .Image = GoOn
            .Visible = True
            .Enabled = True
            .Cursor = Cursors.Hand
        End With
        ttip12.SetToolTip(GoOnSup, "Retomar Notas Apagadas - Piano Sup")
        Me.Controls.Add(GoOnSup)
        AddHandler GoOnSup.MouseDown, AddressOf GoOnSuP_MouseDown

        GoBackSup = New Button()
        With GoBackSup
            .Location = New Point(760, 550)
            .Size = New Size(40, 25)
            .Image = GoBack
            .Visible = True
            .Enabled = True
            .Cursor = Cursors.Hand
        End With

        ttip13.SetToolTip(GoBackSup, "Apagar Notas  - Piano Sup")
        Me.Controls.Add(GoBackSup)                                              ' Acrescentando ao forms
        AddHandler GoBackSup.MouseDown, AddressOf GoBackSuP_MouseDown

        GoOnInf = New Button()
        With GoOnInf
            .Location = New Point(10, 575)
            .Size = New Size(40, 25)
            ' The lower buttons show their picture through BackgroundImage, while the upper
            ' buttons use Image.
            .BackgroundImage = GoOnB
            .Visible = True
            .Enabled = True
            .Cursor = Cursors.Hand
        End With
        ttip14.SetToolTip(GoOnInf, "Retomar Notas Apagadas - Piano Inf")
        Me.Controls.Add(GoOnInf)
        AddHandler GoOnInf.MouseDown, AddressOf GoOnInf_MouseDown

        GoBackInf = New Button()
        With GoBackInf
            .Location = New Point(760, 575)
            .Size = New Size(40, 25)
            .BackgroundImage = GoBackB
            .Visible = True
            .Enabled = True
            .Cursor = Cursors.Hand
        End With
        ttip15.SetToolTip(GoBackInf, "Apagar Notas  - Piano Inf")
        Me.Controls.Add(GoBackInf)                                              ' Acrescentando ao forms
        AddHandler GoBackInf.MouseDown, AddressOf GoBackInf_MouseDown
        Exit Sub
Erro_Detectado:
        MsgBox("Detectado um erro na  sub ComandosParaGerirEscritaNaPauta ..." & ErrorToString)
    End Sub
    Public Sub GoOnSuP_MouseDown(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles GoOnSup.MouseDown
        ' Rotina que recupera da memória Imagens da pauta
        MemPautaSup = MemPautaSup + 1                 ' funcão para permirtir achar imagens antes de atingir o limite máximo.
        ' The index is raised first and lowered again in Else, so it never stays past the limit.
        ' It must stay below MemMáxima − 1: with MemMáxima = 10, going from 7 to 8 passes, while
        ' going from 8 to 9 fails and returns to 8. At least one of the two coordinates must be 40
        ' or more.
        If (MemPautaSup < MemMáxima - 1) And (MemPautaSup >= 0 And (CoordenadaXSup >= 40 Or CoordenadaXInf >= 40)) Then
            ' Both coordinates move together from the upper button too. Each stops growing once it
            ' exceeds 7980.
            If Not (CoordenadaXSup > (7980)) Then CoordenadaXSup = CoordenadaXSup + EspassamentoEntreNotas                 'Fazendo esta Rotina -jà condiciona o Máximo de 400 notas'
            If Not (CoordenadaXInf > (7980)) Then CoordenadaXInf = CoordenadaXInf + EspassamentoEntreNotas                 ' Avançando com a Coordenada
            ' Shows the upper bitmap stored at the new index, and lblChords(12) shows the index
            ' reached.
            PautaPictureBox.BackgroundImage = BitmapMemPautaSup(MemPautaSup)
            lblChords(12).Text = "MemPautaSup= " & MemPautaSup
        Else
            MemPautaSup = MemPautaSup - 1
            MsgBox("Atingiu o limite  de memória .... Se continuar vai apagar os dados e reiniciá-la !")
        End If
    End Sub
    Public Sub GoBackSuP_MouseDown(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles GoBackSup.MouseDown
        ' Rotina que recupera da memória Imagens da pauta
        MemPautaSup = MemPautaSup - 1                 ' funcão para permirtir achar imagens antes de atingir o limite máximo.
        ' Steps back only while the lowered index is 0 or more and CoordenadaXSup is at least 40.
        ' Going back from 0 gives −1, which fails, and Else restores 0.
        If MemPautaSup >= 0 And CoordenadaXSup >= 40 Then
            ' Each coordinate is reduced only while it is above 40, and both move even though this
            ' is the upper button.
            If CoordenadaXSup > (40) Then CoordenadaXSup = CoordenadaXSup - EspassamentoEntreNotas                                                                 'Fazendo esta Rotina -jà condiciona o Máximo de 400 notas'
            If CoordenadaXInf > (40) Then CoordenadaXInf = CoordenadaXInf - EspassamentoEntreNotas                                                                 ' Avançando com a Coordenada

            PautaPictureBox.BackgroundImage = BitmapMemPautaSup(MemPautaSup)
            lblChords(12).Text = "MemPautaSup= " & MemPautaSup
        Else
            MemPautaSup = MemPautaSup + 1
            MsgBox("Atingiu o limite  minimo  da  PAUTA")
        End If
    End Sub
    Public Sub GoOnInf_MouseDown(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles GoOnInf.MouseDown
        ' Rotina que recupera da memória Imagens da pauta
        MemPautaInf = MemPautaInf + 1                 ' funcão para permirtir achar imagens antes de atingir o limite máximo.
        ' Same rule as the upper forward button, but it uses MemPautaInf and MemMáxima, so the
        ' lower index also tops out at MemMáxima − 2.
        If (MemPautaInf < MemMáxima - 1) And (MemPautaInf >= 0 And (CoordenadaXSup >= 40 Or CoordenadaXInf >= 40)) Then
            If Not (CoordenadaXSup > (7980)) Then CoordenadaXSup = CoordenadaXSup + EspassamentoEntreNotas                 'Fazendo esta Rotina -jà condiciona o Máximo de 400 notas'
            If Not (CoordenadaXInf > (7980)) Then CoordenadaXInf = CoordenadaXInf + EspassamentoEntreNotas                 ' Avançando com a Coordenada
            ' Shows the lower bitmap from BitmapMemPautaInf; both shared coordinates have already
            ' moved forward.
            PautaPictureBox.BackgroundImage = BitmapMemPautaInf(MemPautaInf)
            lblChords(12).Text = "MemPautaInf= " & MemPautaInf
        Else
            MemPautaInf = MemPautaInf - 1
            MsgBox("Atingiu o limite  superior  da  PAUTA")
        End If
    End Sub
    Public Sub GoBackInf_MouseDown(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles GoBackInf.MouseDown
        ' Rotina que recupera da memória Imagens da pauta
        MemPautaInf = MemPautaInf - 1                 ' funcão para permirtir achar imagens antes de atingir o limite máximo.
        ' Unlike the upper back button, this checks CoordenadaXInf rather than CoordenadaXSup
        ' before stepping back.
        If MemPautaInf >= 0 And CoordenadaXInf >= 40 Then
            If CoordenadaXSup > (40) Then CoordenadaXSup = CoordenadaXSup - EspassamentoEntreNotas                 'Fazendo esta Rotina -jà condiciona o Máximo de 400 notas'
            If CoordenadaXInf > (40) Then CoordenadaXInf = CoordenadaXInf - EspassamentoEntreNotas                 ' Avançando com a Coordenada
            ' Shows the lower bitmap at the reduced index, after both coordinates have moved back
            ' by EspassamentoEntreNotas where they were above 40.
            PautaPictureBox.BackgroundImage = BitmapMemPautaInf(MemPautaInf)
            lblChords(12).Text = "MemPautaInf= " & MemPautaInf
        Else
            MemPautaInf = MemPautaInf + 1
            MsgBox("Atingiu o limite  minimo  da  PAUTA")
        End If
    End Sub

End Class
