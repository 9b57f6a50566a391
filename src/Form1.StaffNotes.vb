Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Places one note on the upper staff. A name starting with "#" is a sharp, one starting
    ''' with lowercase "b" is a flat, and anything else is natural. Only one flag can be true.
    ''' Sharps and naturals match a column Name and take Y from row 1. Flats match the text in
    ''' row 3 and take Y from row 4. It returns True after the first match is drawn and False
    ''' when nothing matches. A runtime error shows a message and the function returns False.
    ''' </summary>
    Public Function ObtençãoCoordenadaYSup(NotaSolo As String, CoordenadaXSup As Integer) As Boolean
        '    Rotina que procura qual a CoordenadaY1 da NotaTocada  sendo enviadas duas variáveis :
        '    o nome da nota(com sustenido ou bemol eventualmente)
        '    A coordenadaX(que é a do PictureBoxBemois) na entrada .Que é necessária para passar á Sub
        '    ColocaçãoEmPautaWithPictureBoxPInf o valor da CoordenadaX
        '    COMO A RESPOSTA DO TECLADO VIRTUAL DEPENDE DA TECLA PREMIDA SE TOCA UMA NOTA COMO SUSTENIDO
        '    OU BEMOL A SUA CoordenadaY1 VARIARÁ (se for sustenido sobe meio tom senão desce..)
        On Error GoTo 100
        Dim Nota As String = NotaSolo
        If Mid(Nota, 1, 1) = "#" Then
            AcidSustenido = True
        Else
            AcidSustenido = False
        End If
        If Mid(Nota, 1, 1) = "b" Then
            AcidBemol = True
        Else
            AcidBemol = False
        End If
        '   @@@@@@@@@@@@@@@@@@@@@@ NotasSustenidos @@@@@@@@@@@@@@@@@@@@@@@@@
        If AcidSustenido = True And AcidBemol = False Then
            For Each dgvcColumn As DataGridViewColumn In MemóriaPauta.Columns                                 'NAS COLUNAS TEM-SE A CHAVE NOTA# 
                Dim colName As String = dgvcColumn.Name
                If colName = Nota Then                                                                        'QUANDO A NOTA COM ACIDENTE CORRETO FOI ACHADA
                    Dim colIndice As Integer = dgvcColumn.Index                                               'SALVA-SE A chave e  O INDICE DA COLUNA COM A CHAVE 
                    ' Row 1 holds the upper-staff Y. CInt sends a non-numeric cell to the
                    ' error handler.
                    Dim VariávelY1 As Integer = CInt(MemóriaPauta.Rows(1).Cells(colIndice).Value)             'VAI-SE A FILA 1 e LÊ-SE A COORDENADAY1 DA NOTA 
                    CoordenadaYSup = VariávelY1                                                               'ARMAZENA-SE A COORDENADAY1 DA NOTA
                    ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup, VariávelY1, AcidSustenido, AcidBemol)  'VAI-SE A COLOCAÇÃOEMPAUTA 
                    Return True
                End If
            Next
        End If
        '@@@@@@@@@@@@@@@@@@@@@@@@@@@  Notas B e E   @@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
        If AcidBemol = True And AcidSustenido = False Then
            For Each cellule As DataGridViewCell In MemóriaPauta.Rows(3).Cells                                ' VAI-SE A FILA 3
                ' Every cell in row 3 needs a value. ToString on an empty cell throws, and the
                ' call ends in the error handler with False.
                Dim colName As String = cellule.Value.ToString                                                ' LÊ-SE A CELULA CONTEUDO U , Que é valor de formato STR da chave da nota = SEM ACIDENTE 
                If colName = Nota Then                                                                        ' SE É A NOTA PROCURADA QUE ESTÁ EM COLONA  
                    Dim colIndice As Integer = cellule.ColumnIndex                                            ' LEMOS O INDICE DA COLUNA 
                    Dim VariávelY1 As Integer = CInt(MemóriaPauta.Rows(4).Cells(colIndice).Value)             ' VAI-SE A FILA 4
                    CoordenadaYSup = VariávelY1                                                               'ARMAZENA-SE A COORDENADAY1 DA NOTA
                    ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup, VariávelY1, AcidSustenido, AcidBemol)  'VAI-SE A COLOCAÇÃOEMPAUTA
                    Return True
                End If
            Next
        End If
        '@@@@@@@@@@@@@@@@@@@@@@@@@  Notas Naturais @@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
        If AcidBemol = False And AcidSustenido = False Then
            For Each dgvcColumn As DataGridViewColumn In MemóriaPauta.Columns                                 ' VAI-SE A FILA 1
                Dim colName As String = dgvcColumn.Name                                                       ' LEMOS O NOME DA CHAVE DA COLUNA
                If colName = Nota Then                                                                        ' SE É A TECLA PROCURADA QUE ESTÁ EM COLONA  
                    Dim colIndice As Integer = dgvcColumn.Index                                               ' LEMOS O INDICE 
                    Dim VariávelY1 As Integer = CInt(MemóriaPauta.Rows(1).Cells(colIndice).Value)             ' VAI-SE A FILA 1
                    CoordenadaYSup = VariávelY1                                                               'ARMAZENA-SE A COORDENADAY1 DA NOTA
                    ColocaçãoEmPautaWithPictureBoxPSup(CoordenadaXSup, VariávelY1, AcidSustenido, AcidBemol)  'VAI-SE A COLOCAÇÃOEMPAUTA
                    Return True
                End If
            Next
        End If
        ' No column name or row-3 text matched, so nothing is drawn and CoordenadaYSup keeps
        ' its old value.
        Return False                                                                                          'QUANDO A NOTA NÃO FOI ENCONTRADA
100:
        MsgBox("Detectado um erro na Function ObtençãoCoordenadaYSup...." + ErrorToString())
    End Function

    ''' <summary>
    ''' Lower-staff version of the lookup with the same name rules. Sharps and naturals take Y
    ''' from row 2. Flats match row 3 and take Y from row 5. Y is stored in CoordenadaYInf
    ''' before drawing.
    ''' </summary>
    Private Function ObtençãoCoordenadaYInf(NotaChords As String, CoordenadaXInf As Integer) As Boolean
        '    Rotina que procura qual a CoordenadaY2 duma nota como foi recebida sendo enviadas duas variáveis :
        '    o nome da nota(com sustenido ou bemol eventualmente)
        '    A coordenadaX(que é a do PictureBoxBemois) na entrada .Que é necessária para passar á Sub
        '    ColocaçãoEmPautaWithPictureBoxPInf o valor da CoordenadaX
        '    COMO A RESPOSTA DO TECLADO VIRTUAL DEPENDE DA TECLA PREMIDA SE TOCA UMA NOTA COMO SUSTENIDO
        '    OU BEMOL A SUA CoordenadaY2 VARIARÁ (se for sustenido sobe meio tom senão desce..)
        On Error GoTo 100
        Dim Nota As String = NotaChords
        If Mid(Nota, 1, 1) = "#" Then
            AcidSustenido = True
        Else
            AcidSustenido = False
        End If
        If Mid(Nota, 1, 1) = "b" Then
            AcidBemol = True
        Else
            AcidBemol = False
        End If
        '   @@@@@@@@@@@@@@@@@@@@@@@@@@@ NOTASDIESES @@@@@@@@@@@@@@@@@@@@@@@@@
        If AcidSustenido = True And AcidBemol = False Then
            For Each dgvcColumn As DataGridViewColumn In MemóriaPauta.Columns   'NAS COLUNAS TEM-SE A CHAVE NOTA# 
                Dim colName As String = dgvcColumn.Name
                If colName = Nota Then                                          'ENCONTRADA A NOTA COM SUS(ou bemol)
                    Dim colIndice As Integer = dgvcColumn.Index
                    Dim VariávelY2 As Integer = CInt(MemóriaPauta.Rows(2).Cells(colIndice).Value)
                    CoordenadaYInf = VariávelY2
                    ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, VariávelY2, AcidSustenido, AcidBemol)
                    Return True
                End If
            Next
        End If
        '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@ NOTASBÉMOIS @@@@@@@@@@@@@@@@@@@@@@@@@@
        If AcidBemol = True And AcidSustenido = False Then
            For Each cellule As DataGridViewCell In MemóriaPauta.Rows(3).Cells
                Dim colName As String = cellule.Value.ToString
                If colName = Nota Then
                    Dim colIndice As Integer = cellule.ColumnIndex
                    Dim VariávelY2 As Integer = CInt(MemóriaPauta.Rows(5).Cells(colIndice).Value)
                    CoordenadaYInf = VariávelY2
                    ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, VariávelY2, AcidSustenido, AcidBemol)
                    Return True
                End If
            Next
        End If

        '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@ NOTASNATURAIS @@@@@@@@@@@@@@@@@@@@@@@@@
        If AcidBemol = False And AcidSustenido = False Then
            For Each dgvcColumn As DataGridViewColumn In MemóriaPauta.Columns
                Dim colName As String = dgvcColumn.Name
                If colName = Nota Then
                    Dim colIndice As Integer = dgvcColumn.Index
                    Dim VariávelY2 As Integer = CInt(MemóriaPauta.Rows(2).Cells(colIndice).Value)
                    CoordenadaYInf = VariávelY2
                    ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, VariávelY2, AcidSustenido, AcidBemol)
                    Return True
                End If
            Next
        End If
        Return False
100:
        MsgBox("Detectado um erro na Function ObtençãoCoordenadaYInf...." + ErrorToString())
    End Function

    ''' <summary>
    ''' Chord lookup. It checks entries 1 to 4 and skips index 0 and Nothing entries. The array
    ''' needs at least five elements, or the indexing error goes to the handler. Every entry that
    ''' matches is drawn, and True is returned when any was. As in ObtençãoCoordenadaYInf, sharps
    ''' and naturals take Y from row 2, and flats match row 3 and take Y from row 5.
    ''' </summary>
    Private Function ObtençãoCoordenadaYInfChords(NotaChordsName As String(), CoordenadaXInf As Integer) As Boolean 'ESTA FUNÇÃO ATENDE CASO HAJA A TOCAR A Nota E 2 ou 3 Chords
        '    Rotina que procura qual a CoordenadaY2 duma nota como foi recebida sendo enviadas duas variáveis :
        '    No array de Chords(4) está em posição 0 com uma coluna a mais e da posição 1 a 4 com duas colunas 
        '    (de 5 a 24 três colunas ....)
        '    o nome da nota(com sustenido ou bemol eventualmente)
        '    A coordenadaX(que é a do PictureBoxBemois) na entrada .Que é necessária para passar á Sub
        '    ColocaçãoEmPautaWithPictureBoxPInf o valor da CoordenadaX
        '    COMO A RESPOSTA DO TECLADO VIRTUAL DEPENDE DA TECLA PREMIDA SE TOCA UMA NOTA COMO SUSTENIDO
        '    OU BEMOL A SUA CoordenadaY2 VARIARÁ (se for sustenido sobe meio tom senão desce..)
        On Error GoTo 100
        Dim IndiceNota As Integer
        ' Entries are tried in order 1 to 4; each found note is drawn and the search goes on to the next.
        For IndiceNota = 1 To 4 Step 1                                                                         'SE LER DO ARRAY SEM VALIDAÇÃO DE NÃO ERRO 
            If IsNothing(NotaChordsName(IndiceNota)) = False Then
                Dim Nota As String = NotaChordsName(IndiceNota)
                If Mid(Nota, 1, 1) = "#" Then
                    AcidSustenido = True
                Else
                    AcidSustenido = False
                End If
                If Mid(Nota, 1, 1) = "b" Then
                    AcidBemol = True
                Else
                    AcidBemol = False
                End If
                '   @@@@@@@@@@@@@@@@@@@@@@@@@@@ NotasSusteridos a ser tocadas @@@@@@@@@@@@@@@@@@@@@@@@@
                If AcidSustenido = True And AcidBemol = False Then
                    For Each dgvcColumn As DataGridViewColumn In MemóriaPauta.Columns   'NA PRIMEIRA LINHA TEM-SE A CHAVE NOTA# 
                        Dim colName As String = dgvcColumn.Name
                        If colName = Nota Then                                               'QUANDO A NOTA É NO ARRAY
                            Dim colIndice As Integer = dgvcColumn.Index                      ' SE ACHOU A NOTA COM UM ACIDENTE SUSTENIDO
                            Dim VariávelY2 As Integer = CInt(MemóriaPauta.Rows(2).Cells(colIndice).Value)     'RECUPERA AS COORDENADAS DA LINHA2 DA TABELA MÊMORIA
                            CoordenadaYInf = VariávelY2
                            ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, VariávelY2, AcidSustenido, AcidBemol)

                            ObtençãoCoordenadaYInfChords = True
                            Exit For
                        End If
                    Next
                End If
                '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@ NOTAS BEMOIS a tocar  @@@@@@@@@@@@@@@@@@@@@@@@@@@@@
                If AcidBemol = True And AcidSustenido = False Then
                    For Each cellule As DataGridViewCell In MemóriaPauta.Rows(3).Cells                      'LEMOS A LINHA 3 AS  NOTAS SEM..
                        Dim colName As String = cellule.Value.ToString                                      '... COM ACIDENTE É ARMAZENADO NA CHAVE
                        If colName = Nota Then
                            Dim colIndice As Integer = cellule.ColumnIndex
                            Dim VariávelY2 As Integer = CInt(MemóriaPauta.Rows(5).Cells(colIndice).Value)
                            CoordenadaYInf = VariávelY2
                            ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, VariávelY2, AcidSustenido, AcidBemol)

                            ObtençãoCoordenadaYInfChords = True
                            Exit For
                        End If
                    Next
                End If

                '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@ NOTAS NATURAIS A TOCAR   @@@@@@@@@@@@@@@@@@@@@@@@@
                If AcidBemol = False And AcidSustenido = False Then
                    For Each dgvcColumn As DataGridViewColumn In MemóriaPauta.Columns
                        Dim colName As String = dgvcColumn.Name
                        If colName = Nota Then
                            Dim colIndice As Integer = dgvcColumn.Index
                            Dim VariávelY2 As Integer = CInt(MemóriaPauta.Rows(2).Cells(colIndice).Value)
                            CoordenadaYInf = VariávelY2

                            ColocaçãoEmPautaWithPictureBoxPInf(CoordenadaXInf, VariávelY2, AcidSustenido, AcidBemol)

                            ObtençãoCoordenadaYInfChords = True
                            Exit For
                        End If
                    Next
                End If
            End If
            '   @@@@@@@@@@@@@@@@@@@@@@@@@@@ NOTAS EM COLUNAS COM CHAVE NOTA OU NOTA# OU NOTA.  @@@@@@@@@@@@@@@@@@@@@@@@@
        Next IndiceNota
        Return ObtençãoCoordenadaYInfChords
100:
        MsgBox("Detectado um erro na Function ObtençãoCoordenadaYInfChords...." + ErrorToString())
    End Function

    ''' <summary>
    ''' Draws the note and its accidental onto a copy of the staff and shows it. It saves the
    ''' image in the upper buffer, then scrolls and checks for the end of the staff.
    ''' </summary>
    Public Sub ColocaçãoEmPautaWithPictureBoxPSup _
                                (CoordenadaXSup As Integer, CoordenadaY1 As Integer,
                                AcidSustenido As Boolean, AcidBemol As Boolean)
        'Coloca o bitmap do PictureBoxSup na PautaPictureBox
        Dim AlturaDaNota As Integer = 48
        Dim LarguraDaNota As Integer = 24
        Dim AcidentHeight As Integer = My.Resources._000wSSSus.Height
        ' This centres the 48-pixel-high icon on CoordenadaY1 and moves it right by
        ' EspassamentoEntreNotas. With X=100, Y1=80 and spacing 20, the top-left is (120, 56).
        Dim PointNota As New Point(CoordenadaXSup + EspassamentoEntreNotas,
                                               CoordenadaY1 - AlturaDaNota / 2)
        ' The accidental sits 5 pixels left of the note icon. If the icon height is odd, the
        ' half is a .5 Double and is rounded to even when the Point takes it.
        Dim PointBmpAcid As New Point(CoordenadaXSup + EspassamentoEntreNotas - 5,
                                      CoordenadaY1 - AcidentHeight / 2)
        Dim SizeIconSize As New Size(LarguraDaNota, AlturaDaNota)
        Dim SizeBmpAcid As New Size(20, 20)

        'Localização dum rectangle a usar como zona a pintar
        Dim RectPictureBoxPauta As New Rectangle(PointNota, SizeIconSize)
        Dim RectBitMapAcid As New Rectangle(PointBmpAcid, SizeBmpAcid)
        ' VarIndice is the buffer slot for this X. The Double result is rounded to even when
        ' stored in an Integer, so X=100 gives 3, X=70 gives 2 (1.5 rounds up) and X=50 gives
        ' 0 (0.5 rounds down), and slot 0 gets nothing.
        Dim VarIndice As Integer = (CoordenadaXSup - 40) / 20 'DECALAGE ESTIMADO EM X DUM INDICE

        ' Drawing goes onto a copy of the current background. The same Bitmap object becomes
        ' both the new background and the buffer entry. Each call copies again, so stored
        ' snapshots are not drawn over later.
        Dim Bm As New Bitmap(PautaPictureBox.BackgroundImage)
        Using g As Graphics = Graphics.FromImage(Bm)
            Try
                With g
                    'Suavização de contornos
                    .SmoothingMode = SmoothingMode.HighQuality
                    .CompositingQuality = CompositingQuality.HighQuality
                    If AcidSustenido = True And AcidBemol = False Then
                        .DrawIcon(My.Resources._000wSSSus, RectBitMapAcid)
                        ' A VB Collection is 1-based, so Indíce must be between 1 and
                        ' IconsTeclasCollection.Count. A bad index throws here and the Catch
                        ' shows it. The staff image stays unchanged because BackgroundImage
                        ' has not been replaced yet.
                        .DrawIcon(IconsTeclasCollection.Item(Indíce), RectPictureBoxPauta)
                        ' This assigns the parameter, which shadows the form field of the same
                        ' name. The field set by the lookup functions keeps its value.
                        AcidSustenido = False
                    End If
                    If AcidBemol = True And AcidSustenido = False Then
                        g.DrawIcon(My.Resources._000wSSBem, RectBitMapAcid)
                        g.DrawIcon(IconsTeclasCollection.Item(Indíce), RectPictureBoxPauta)
                        AcidBemol = False
                    End If
                    If AcidSustenido = False And AcidBemol = False Then
                        g.DrawIcon(IconsTeclasCollection.Item(Indíce), RectPictureBoxPauta)
                    End If
                    ' Shows X+20 and the icon's top edge. X=100 and Y1=80 show "120X56".
                    LabelInfo2.Text = CStr(CoordenadaXSup + EspassamentoEntreNotas) + "X" + CStr(CoordenadaY1 - AlturaDaNota / 2)
                    PautaPictureBox.BackgroundImage = Bm
                    ' The buffer only changes when VarIndice is above zero. With MemMáxima =
                    ' 10, X=100 saves into slot 3. Any X giving 9 or more writes to the slot
                    ' after the last one written. Once slot 9 is filled, the same image also
                    ' goes to slot 0, slots 1 onward are cleared and counting restarts at 0.
                    If VarIndice > 0 Then
                        If VarIndice < (MemMáxima - 1) Then                                                 'ANTES DE TER DADO UMA VOLTA A PAUTA  
                            BitmapMemPautaSup(VarIndice) = Bm                                               'GUARDADA NA MÊMORIA A PAUTA COM A NOTA 
                            MemPautaSup = VarIndice                                                         'variável de controlo do ultimo indice na memória de bmp
                        End If
                        If VarIndice >= (MemMáxima - 1) Then                                                'CHEGOU À EXTREMIDADE DA MEMORIA
                            If MemPautaSup < (MemMáxima - 1) Then                                           'AINDA NÃO SE CHEGOU À MAX.MÊMORIA
                                MemPautaSup = MemPautaSup + 1
                                BitmapMemPautaSup(MemPautaSup) = Bm                                         'GUARDADA NA MÊMORIA A PAUTA COM A NOTA 
                            End If
                            If MemPautaSup = (MemMáxima - 1) Then                                           'APAGADA A MEMORIA
                                BitmapMemPautaSup(0) = Bm                                                   'GUARDADA NA MÊMORIA A PAUTA COM A NOTA 
                                ' This clears to the real end of the array, not to MemMáxima -
                                ' 1. The counter is the form field i, so its value changes
                                ' after the loop.
                                For i = 1 To BitmapMemPautaSup.Count - 1
                                    BitmapMemPautaSup(i) = Nothing                                          'limpeza dos indices no array de Bitmap
                                Next i
                                MemPautaSup = 0                                                             'RESTAURANDO-SE A PRIMEIRA POSIÇÃO NO ARRAY
                            End If
                        End If
                    End If
                End With
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
            End Try
        End Using
        If CoordenadaXSup > 500 Then
            ' Past X=500 the note is kept about 200 pixels from the left edge, so X=600 sets
            ' the scroll to 400. Past the end of the staff the scroll stops at its Maximum.
            FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXSup - 200, FlLayPanel.HorizontalScroll.Maximum)
        End If
        '   If CoordenadaXSup - 20 IS THE PLAYHEAD POSITION UPDATES THE PANEL SCROLL IF IT ACHIVES THE END OF THE PANEL
        If CoordenadaXSup < FlLayPanel.HorizontalScroll.Value Then
            FlLayPanel.HorizontalScroll.Value = CoordenadaXSup
        End If
        ' At or past the scroll maximum the user is asked to restart. Only OK calls
        ' ReconstruçãoDaPautaVazia. After Cancel the question comes back on every later note
        ' at or past the maximum.
        If CoordenadaXSup >= FlLayPanel.HorizontalScroll.Maximum Then
            Dim MsgResult As MsgBoxResult
            MsgResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.OkCancel, "SE RESPONDER SIM VAI APAGAR A PAUTA")
            If MsgResult = MsgBoxResult.Ok Then
                ReconstruçãoDaPautaVazia()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lower-staff version. It always draws the _001nCSSemiBreve icon, not one from
    ''' IconsTeclasCollection.
    ''' </summary>
    Public Sub ColocaçãoEmPautaWithPictureBoxPInf _
                                (CoordenadaXInf As Integer, CoordenadaY2 As Integer,
                                AcidSustenido As Boolean, AcidBemol As Boolean)
        'Coloca o bitmap do PictureBoxBémois na PautaPictureBox
        Dim AlturaDaNota As Integer = My.Resources._001nCSSemiBreve.Height                    'ALTURA TOTAL DA COLCHEIA
        Dim AcidentHeight As Integer = My.Resources._000wSSSus.Height
        ' The offset uses the icon's own height, but the icon is drawn into the fixed 24x32
        ' rectangle below and is scaled to fit it.
        Dim PointNota As New Point(CoordenadaXInf + EspassamentoEntreNotas, CoordenadaY2 - AlturaDaNota / 2)   'POSIÇÃO DA COLCHEIA
        Dim PointBmpAcid As New Point(CoordenadaXInf + EspassamentoEntreNotas - 5, CoordenadaY2 - AcidentHeight / 2)         'POSIÇÃO DO ACIDENTE
        Dim SizeIconSize As New Size(24, 32)
        Dim SizeBmpAcid As New Size(20, 20)
        'Le-LOCALIZAÇÃO de um rectangle a usar como zona de seleção de bitmap a colar na pauta cada conteúdo 
        Dim RectPictureBoxPauta As New Rectangle(PointNota, SizeIconSize)                                           'DEFINE RECTÂNGULO DA COLCHEIA
        Dim RectBitMapAcid As New Rectangle(PointBmpAcid, SizeBmpAcid)                                                          'DEFINE RECTÂNGULO DO ACIDENTE

        ' Same slot rule as the upper staff: (X - 40) / 20 rounded to even, so X=90 gives 2
        ' and X=50 gives 0, and nothing is saved.
        Dim VarIndice As Integer = (CoordenadaXInf - 40) / 20 'DECALAGE ESTIMADO EM X DUM INDICE

        ' A fresh copy per note; the stored Bitmap and the displayed one are the same object.
        Dim Bm As New Bitmap(PautaPictureBox.BackgroundImage)
        Using g As Graphics = Graphics.FromImage(Bm)
            Try
                With g
                    'Suavização de contornos
                    .SmoothingMode = SmoothingMode.HighQuality
                    .CompositingQuality = CompositingQuality.HighQuality
                    If AcidSustenido = True And AcidBemol = False Then
                        .DrawIcon(My.Resources._000wSSSus, RectBitMapAcid)                                                      'SE É NOTA COM SUSTENIDO COLA ACIDENTE SUS
                        .DrawIcon(My.Resources._001nCSSemiBreve, RectPictureBoxPauta)                                           'CADA NOTA TEM COLOR ESPECÍFICA , ESTE FICHEIRO É DA COR AMARELA
                        ' This clears only the parameter copy; the form field AcidSustenido is
                        ' not touched.
                        AcidSustenido = False
                    End If
                    If AcidBemol = True And AcidSustenido = False Then
                        g.DrawIcon(My.Resources._000wSSBem, RectBitMapAcid)                                                     'SE É NOTA COM BEMOL COLA ACIDENTE BEM
                        g.DrawIcon(My.Resources._001nCSSemiBreve, RectPictureBoxPauta)
                        AcidBemol = False
                    End If
                    If AcidSustenido = False And AcidBemol = False Then
                        g.DrawIcon(My.Resources._001nCSSemiBreve, RectPictureBoxPauta)
                    End If
                    ' The top edge here uses the semibreve icon's height, not a fixed 48.
                    LabelInfo2.Text = CStr(CoordenadaXInf + EspassamentoEntreNotas) + "X" + CStr(CoordenadaY2 - AlturaDaNota / 2)
                    PautaPictureBox.BackgroundImage = Bm                                                                    'FIM DE EDIÇÃO DO FICHEIRO
                    'gere em circle BUFFER DE MEMORIZAÇÃO 
                    If VarIndice > 0 Then
                        If VarIndice < (MemMáxima - 1) Then                                                                 'ANTES DE TER DADO UMA VOLTA A PAUTA  
                            BitmapMemPautaInf(VarIndice) = Bm                                                               'GUARDADA NA MÊMORIA A PAUTA COM A NOTA 
                            MemPautaInf = VarIndice                                                                         'variável de controlo do ultimo indice na memória de bmp
                        End If
                        If VarIndice >= (MemMáxima - 1) Then                                                                'CHEGOU À EXTREMIDADE DA MEMORIA
                            If MemPautaInf < (MemMáxima - 1) Then                                                           'AINDA NÃO SE CHEGOU À MAX.MÊMORIA
                                MemPautaInf = MemPautaInf + 1
                                BitmapMemPautaInf(MemPautaInf) = Bm                                                         'GUARDADA NA MÊMORIA A PAUTA COM A NOTA 
                            End If
                            If MemPautaInf = (MemMáxima - 1) Then                                                           'APAGADA A MEMORIA
                                BitmapMemPautaInf(0) = Bm                                                                   'GUARDADA NA MÊMORIA A PAUTA COM A NOTA 
                                ' Clears to the array's own end, using the form field i as the
                                ' counter.
                                For i = 1 To BitmapMemPautaInf.Count - 1
                                    BitmapMemPautaInf(i) = Nothing                                                          'limpeza dos indices no array de Bitmap
                                Next i
                                MemPautaInf = 0                                                                             'RESTAURANDO-SE A PRIMEIRA POSIÇÃO NO ARRAY
                            End If
                        End If
                    End If
                End With
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
            End Try
        End Using
        If CoordenadaXInf > 500 Then
            ' Same 200-pixel lead as the upper staff: X=700 scrolls to 500.
            FlLayPanel.HorizontalScroll.Value = Math.Min(CoordenadaXInf - 200, FlLayPanel.HorizontalScroll.Maximum)
        End If
        '   If CoordenadaXInf - 20 IS THE PLAYHEAD POSITION UPDATES THE PANEL SCROLL IF IT ACHIVES THE END OF THE PANEL
        If CoordenadaXInf < FlLayPanel.HorizontalScroll.Value Then
            FlLayPanel.HorizontalScroll.Value = CoordenadaXInf
        End If
        If CoordenadaXInf >= FlLayPanel.HorizontalScroll.Maximum Then
            Dim MsgResult As MsgBoxResult
            MsgResult = MsgBox("Chegou ao Final da Pauta . Quer começar de Novo ? ", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "SE RESPONDER SIM VAI APAGAR A PAUTA")
            If MsgResult = MsgBoxResult.Ok Then
                ReconstruçãoDaPautaVazia()
            End If
        End If

    End Sub

    '================================================ CREATION AND ACTION OF INSTRUMENTS POINTER=================
    Sub CreatePanelInstruments()
        ' lblInstruments must already have at least 128 elements. Fewer fails in the label
        ' loop or the text loop, which goes up to index 127. More leaves the extra labels
        ' blank.
        FlLayPanel = New FlowLayoutPanel()
        With FlLayPanel
            .AutoScroll = True
            .VerticalScroll.Visible = False
            .BorderStyle = BorderStyle.FixedSingle
            ' The Point is converted to a Size here: 808 wide and 205 high.
            .Size = New Point(808, 205)
            .Location = New Point(5, 50)
            ' Top-down flow wraps into new columns, so the list grows sideways and only
            ' horizontal scrolling is needed.
            .FlowDirection = FlowDirection.TopDown
            .BackColor = Color.FromArgb(10, 10, 10)
        End With
        Me.Controls.Add(FlLayPanel)
        For i As Integer = 0 To lblInstruments.Count - 1 Step 1
            lblInstruments(i) = New Label()
            With lblInstruments(i)
                .Width = 155
                .Font = New Font("Arial", 8, FontStyle.Bold)
                .ForeColor = Color.FromArgb(120, 120, 120)
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            FlLayPanel.Controls.Add(lblInstruments(i))
        Next i
        ' Each name's three-digit prefix is its General MIDI program number, which equals its
        ' array index.
        Dim InstrumentsList() As String = New String() {
            "000 Acoustic grand piano", "001 Bright acoustic piano",
            "002 Electric grand piano",
            "003 Honky-tonk piano", "004 Rhodes(piano)", "005 Chorused(piano)",
            "006 Harpsichord", "007 Clavinet",
            "008 Celesta", "009 Glockenspiel", "010 Music(box)", "011 Vibraphone",
            "012 Marimba", "013 Xylophone", "014 Tubular(bells)", "015 Dulcimer",
            "016 Hammond(organ)", "017 Percussive(organ)", "018 Rock(organ)",
            "019 Church(organ)", "020 Reed(organ)", "021 Accordion", "022 Harmonica",
            "023 Tango(accordion)", "024 Acoustic guitar (nylon)",
            "025 Acoustic(guitar(steel))", "026 Electric(guitar(jazz))",
            "027 Electric(guitar(clean))", "028 Electric(guitar(muted))",
            "029 Overdriven(guitar)",
            "030 Distortion(guitar)", "031 Guitar(harmonics)", "032 Acoustic bass",
            "033 Electric bass (finger)", "034 Electric bass (pick)", "035 Fretless bass",
            "036 Slap bass 1", "037 Slap bass 2", "038 Synth bass 1", "039 Synth bass 2",
            "040 Violin", "041 Viola", "042 Cello", "043 Contrabass",
            "044 Tremolo strings", "045 Pizzicato strings", "046 Orchestral harp",
            "047 Timpani", "048 String ensemble 1",
            "049 String ensemble 2", "050 Synth.strings(1)", "051 Synth.strings(2)",
            "052 Choir(Aahs)", "053 Voice(Oohs)", "054 Synth(voice)",
            "055 Orchestra(hit)", "056 Trumpet", "057 Trombone", "058 Tuba",
            "059 Muted(trumpet)", "060 French(horn)", "061 Brass(section)",
            "062 Synth.brass(1)", "063 Synth.brass(2)",
            "064 Soprano sax", "065 Alto sax", "066 Tenor sax", "067 Baritone sax",
            "068 Oboe", "069 English horn", "070 Bassoon", "071 Clarinet",
            "072 Piccolo", "073 Flute", "074 Recorder", "075 Pan flute",
            "076 Bottle blow", "077 Shakuhachi", "078 Whistle", "079 Ocarina", "080 Lead 1 (square)",
            "081 Lead 2 (sawtooth)", "082 Lead 3 (calliope lead)",
            "083 Lead 4 (chiff lead)", "084 Lead 5 (charang)", "085 Lead 6 (voice)",
            "086 Lead 7 (fifths)", "087 Lead 8 (brass + lead)", "088 Pad 1 (new age)",
            "089 Pad 2 (warm)", "090 Pad 3 (polysynth)", "091 Pad 4 (choir)",
            "092 Pad 5 (bowed)", "093 Pad 6 (metallic)", "094 Pad 7 (halo)",
            "095 Pad 8 (sweep)", "096 FX 1 (rain)", "097 FX 2 (soundtrack)",
            "098 FX 3 (crystal)", "099 FX 4 (atmosphere)", "100 FX 5 (brightness)",
            "101 FX 6 (goblins)", "102 FX 7 (echoes)", "103 FX 8 (sci-fi)",
            "104 Sitar", "105 Banjo", "106 Shamisen", "107 Koto", "108 Kalimba",
            "109 Bagpipe", "110 Fiddle", "111 Shanai2",
            "112 Tinkle Bell", "113 Agogo", "114 Steel Drums", "115 Woodblock",
            "116 Taiko Drum", "117 Melodic Tom", "118 Synth Drum2",
            "119 Reverse Cymbal", "120 Guitar fret noise",
            "121 Breath noise", "122 Seashore", "123 Bird tweet",
            "124 Telephone ring", "125 Helicopter", "126 Applause", "127 Gunshot"}
        For i = 0 To 127
            lblInstruments(i).Text = InstrumentsList(i)
        Next i
        ' DECLARATION OF THE EVENT MouseDownInstrument
        For i As Integer = 0 To lblInstruments.Count - 1 Step 1
            ' Handlers are attached only to labels in lblInstruments, so IndexOf in the
            ' handler always finds the sender.
            AddHandler lblInstruments(i).MouseDown, AddressOf lblInstruments_MouseDown
        Next i
    End Sub

    '============================== THE EVENT LABEL CLICKED =================================
    Private Sub lblInstruments_MouseDown(sender As Object, e As MouseEventArgs)
        Dim LabelIndexClicked As Integer = Array.IndexOf(lblInstruments, sender)
        ' Restore the BackColor and ForeColor of all labels...
        For i = 0 To lblInstruments.Count - 1 Step 1
            lblInstruments(i).BackColor = Color.Transparent
            lblInstruments(i).ForeColor = Color.FromArgb(120, 120, 120)
        Next i
        ' Highlight ONLY the selected label with a grey BackColor and a black ForeColor...
        lblInstruments(LabelIndexClicked).BackColor = Color.FromArgb(150, 150, 150)
        lblInstruments(LabelIndexClicked).ForeColor = Color.FromArgb(0, 0, 0)
        ' The label index, 0 to 127, equals the program number shown in the label's text.
        Instrument1InMemory = LabelIndexClicked
        ChangeInstrument(Instrument1InMemory)
    End Sub

End Class
