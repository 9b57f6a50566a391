Imports System.Drawing.Image
Imports System.Math
Imports System.Windows.Forms.Control
Imports System.Drawing.Color
Imports System.Drawing.Graphics
Imports System.Object

Partial Public Class Form1
    Inherits Form

    Public WithEvents PautaPictureBox As PictureBox

    'MEMÓRIA DAS NOTAS DA PAUTA com TECLAS APAGADAS /RETOMADAS //ETC..///// BASEADA NOS COMANDOS GoNoteUp ou GoNotedwn   

    ''' <summary>
    ''' Fills the grid with one Y per column of OrdemDasNotasComBemóis, upper staff then lower
    ''' staff, and builds the same values as comma-separated strings.
    ''' </summary>
    Public Sub AdicionandoLinhasMemóriaPautaComBemóis()
        On Error GoTo FindErro
        MemóriaPauta.Rows.Add()  'Esta Datagrid é a MemóriaPauta e está implementada na sub 
        MemóriaPauta.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
        For i = 0 To ColCount - 1
            ' Row index 3 is written here, so after the Add the grid must hold at least four rows.
            ' OrdemDasNotasComBemóis needs at least ColCount names.
            MemóriaPauta.Item(i, 3).Value = OrdemDasNotasComBemóis(i)
        Next i

        Dim ValoreS(ColCount - 1), ValoreI(ColCount - 1) As String
        ' "/" divides as Double and the Integer assignment rounds. With AlturaDaPauta 300 this
        ' gives 10, TopoDaPautaInferior 100, AltoPiano 200 - 20 = 180 and AlturaPautaInferior
        ' 300 + 5 = 305.
        Dim EspaçoEntreLinhas As Integer = AlturaDaPauta / 30
        Dim TopoDaPautaInferior As Integer = AlturaDaPauta / 3
        Dim AltoPiano As Integer = ((2 * AlturaDaPauta / 3) - (2 * EspaçoEntreLinhas))
        Dim AlturaPautaInferior As Integer = AlturaDaPauta + (1 * EspaçoEntreLinhas \ 2)

        Dim PosiçãoDaNotaNaPauta(ColCount - 1) As Int16

        Dim Nota, Nota2 As Short, octetos As String, Oitava, Oitava2 As Integer

        For k = 1 To (ColCount - 1) ' Refere-se ao Piano Superior por isso começa em Sol correspondente ao i=1  

            ' This uses the Nota left by the previous column, 0 on the first pass. A matching branch
            ' recomputes Correction before any Y is taken from it.
            Dim Correction As Int16 = EspaçoEntreLinhas / 2 * (Nota - 1) 'Estas BAURETAS equivalem ao também ao máximo que a pausa cria'
            ' The octave digit sits at position 4 by default, at 5 for names starting with "b" or
            ' "SOL", and at 6 for "bSOL". The bSOL test must stay after the "b" test so that it
            ' overrides it.
            octetos = Mid(OrdemDasNotasComBemóis(k), 4, 1)
            If Mid(OrdemDasNotasComBemóis(k), 1, 1) = "b" Then octetos = Mid(OrdemDasNotasComBemóis(k), 5, 1)
            If Mid(OrdemDasNotasComBemóis(k), 1, 3) = "SOL" Then octetos = Mid(OrdemDasNotasComBemóis(k), 5, 1)
            If Mid(OrdemDasNotasComBemóis(k), 1, 4) = "bSOL" Then octetos = Mid(OrdemDasNotasComBemóis(k), 6, 1)

            ' CInt always yields a number, so this test passes for any text. Val returns 0 for a
            ' missing or non-digit character, which makes Oitava = -1; then no branch below matches
            ' and PosiçãoDaNotaNaPauta(k) keeps 0.
            If IsNumeric(CInt(Val(octetos))) Then
                Oitava = Val(octetos) - 1
            End If 'IsNumeric'

            'as escavações no teclado são mais lentas porque são ajustados mais independentemente BEMÓIS-Piano Superior'
            '-------------------------INICIO DE DESLOCAÇÃO-----------------------------------------------------

            'NOTAS:'bSOL000'Grave,DOB000'Pauta Central,DOCentr1,DOC2,DOC3,FAC4,BbC5,SIbC,DOAlt,FAAlt,SibAlt,FAAlt2  '

            '-------------------------------------------------------------------------------BbC5,SIbC---------------
            If k = 1 + (12 * Oitava) Then
                ' Octave Oitava covers the twelve columns k = 12·Oitava+1 to 12·Oitava+12, mapped
                ' onto seven staff steps: 1, 2-3, 4-5, 6, 7-8, 9-10, 11-12. Both columns of a pair
                ' get the same Y. Nota = step + 7·Oitava counts steps from the lowest one.
                Nota = 1 + (7 * Oitava)
                Correction = EspaçoEntreLinhas / 2 * (Nota - 1)
                ' With AlturaDaPauta 300 the step is 10 and the half step 5, so AltoPiano is 180.
                ' k=1 gives 180 - CorrecçãoYPautaS. k=14 with digit 2 gives Nota 9, Correction 40 and
                ' Y 140 - CorrecçãoYPautaS. A column only gets a Y when its octave digit agrees
                ' with its group of twelve.
                PosiçãoDaNotaNaPauta(k) = AltoPiano - Correction - CorrecçãoYPautaS
                'NOKIA'DOB000'Pauta Central,DOCentr1,DOC2,DOC3,FAC4,BbC5,SIbC,DOAlt,FAAlt,SibAlt,FAAlt2'
                'NOKIA bSOL000'Grave,DOB000'Pauta Central,DOCentr1,DOC2,DOC3,FAC4,BbC5,SIbC,DOAlt,FAAlt,SibAlt,FAAlt2'
                ' NOKIA bSOL0,DOB0, Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
            End If 'Condição k=1+(12*Oitava) um oito octeto  

            '-----------------------DOC2,Re2,N-Mi2,FA2,SOL2,SiB2------------------------------------------------'
            If k = 2 + (12 * Oitava) Or k = 3 + (12 * Oitava) Then
                Nota = 2 + (7 * Oitava)
                ' With an odd step such as 11, the half step is 5.5, and storing into Int16 rounds
                ' to even. So Nota 2 gives 6 and Nota 4 gives 16, and the spacing is not perfectly
                ' even.
                Correction = EspaçoEntreLinhas / 2 * (Nota - 1)

                PosiçãoDaNotaNaPauta(k) = AltoPiano - Correction - CorrecçãoYPautaS
                'NOKIA'DO0,Re0,N-Mi0,FA0,G-SOL0,Si0,1-DO1,Re1,N-Mi1,FA1,SOL1,Si1,DO2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
                'NOKIA bSOL0,DOB0, DOC1,Re1,N-Mi1,FA1,G-SOL1,Si1,DOC2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
            End If 'CondiçãoK=2 ou K=3 um oito octeto 

            '------------------------------------MI3,FA3-------------------------------------------------------
            If k = 4 + (12 * Oitava) Or k = 5 + (12 * Oitava) Then
                Nota = 3 + (7 * Oitava)
                Correction = EspaçoEntreLinhas / 2 * (Nota - 1)

                PosiçãoDaNotaNaPauta(k) = AltoPiano - Correction - CorrecçãoYPautaS
                'NOKIA 'DOBmOb0 ,Do1,Re1,N-Mi1,FA1,M-FA1,G-SOL1,G-SOL1,SI1,DO2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
                'NOKIA bSOL0,DOB0, DOC1,Re1,N-Mi1,FA1,G-SOL1,Si1,DOC2,Re2,No-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
            End If 'Condição k =4 ou k=5  um oito octeto 

            '----------------------------------------FAb4-----------------------------------------------

            If k = 6 + (12 * Oitava) Then
                Nota = 4 + (7 * Oitava)
                Correction = EspaçoEntreLinhas / 2 * (Nota - 1)

                PosiçãoDaNotaNaPauta(k) = AltoPiano - Correction - CorrecçãoYPautaS

                'NOKIA'DO1,Re1,N-Mi1,dB-FA1,M-FA1,G-SOL1,Si1,DO2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,Go-SOL6' 
                ' bSOL0, DOB0, DOC1, Re1, N-Mi1, FA1, G-SOL1, Si1, DOC2, Re2, No-Mi2, FA2, SOL2, SiB2, DOA3, Re3, No-Mi3, FA3, No-SOL3, SiB3, DoA4, FA4, dB-SOL4, SOL4, SiB4, DoA5, M-FA5, dB-SOL5, m-SOL5, SiB5, DOA6, N-Re6, M-mi6, M-FA6, Go-SOL6'
            End If 'condição k=6 um oito octeto 

            'SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'  DÓ6

            If k = 7 + (12 * Oitava) Or k = 8 + (12 * Oitava) Then
                Nota = 5 + (7 * Oitava)
                Correction = EspaçoEntreLinhas / 2 * (Nota - 1)

                PosiçãoDaNotaNaPauta(k) = AltoPiano - Correction - CorrecçãoYPautaS
                'NOKIA 'bDOB2,Dob2,Do1,Re1,N-Mi1,FA1,M-FA1,G-SOL1,m-SOL1,Si1,DO2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
                ' bSOL0, DOB0, DOC1, Re1, N-Mi1, FA1, G-SOL1, Si1, DOC2, Re2, No-Mi2, FA2, SOL2, SiB2, DOA3, Re3, No-Mi3, FA3, No-SOL3, SiB3, DoA4, FA4, dB-SOL4, SOL4, SiB4, DoA5, M-FA5, dB-SOL5, m-SOL5, SiB5, DOA6, N-Re6, M-mi6, M-FA6, Go-SOL6'
            End If 'Caso k=7 ou k= 8 da   5 oito oitava' 

            '------------------------DOA6,N-Re6,M-mi6------------------------------------------------' SIb6,DOA6
            If k = 9 + (12 * Oitava) Or k = 10 + (12 * Oitava) Then
                Nota = 6 + (7 * Oitava)
                Correction = EspaçoEntreLinhas / 2 * (Nota - 1)

                PosiçãoDaNotaNaPauta(k) = AltoPiano - Correction - CorrecçãoYPautaS
                'NOKIA 'bDOB3,Dob3,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
                'NOKIA NOKIA bSOL0, DOB0, DOC1, Re1, N-Mi1, FA1, G-SOL1, Si1, DOC2, Re2, No-Mi2, FA2, SOL2, SiB2, DOA3, Re3, No-Mi3, FA3, No-SOL3, SiB3, DoA4, FA4, dB-SOL4, SOL4, SiB4, DoA5, M-FA5, dB-SOL5, m-SOL5, SiB5, DOA6, N-Re6, M-mi6, M-FA6, Go-SOL6'
            End If 'Condição k=9 ou k=10  da sexta oitava' 

            '-----------------------SOL6 para  Re7--------------------------------------------------------------
            If k = 11 + (12 * Oitava) Or k = 12 + (12 * Oitava) Then
                Nota = 7 + (7 * Oitava)
                Correction = EspaçoEntreLinhas / 2 * (Nota - 1)

                PosiçãoDaNotaNaPauta(k) = AltoPiano - Correction - CorrecçãoYPautaS 'SOL6       '
                'NOKIA 'bDOB4,Re7,SOL6'
                ' bSOL0, DOB0, DOC1, Re1, N-Mi1, FA1, G-SOL1, Si1, DOC2, Re2, No-Mi2, FA2, SOL2, SiB2, DOA3, Re3, No-Mi3, FA3, No-SOL3, SiB3, DoA4, FA4, dB-SOL4, SOL4, SiB4, DoA5, M-FA5, dB-SOL5, m-SOL5, SiB5, DOA6, N-Re6, M-mi6, M-FA6, Go-SOL6'

            End If 'Condição k =11 ou k=12 da última oitava   '

            ' -5 marks a column whose Y fell outside 0 to AltoPiano.
            If PosiçãoDaNotaNaPauta(k) < 0 Or PosiçãoDaNotaNaPauta(k) > AltoPiano Then ' Alto piano corresponde á altura total da divisão 
                PosiçãoDaNotaNaPauta(k) = -5
            End If

            ValoreS(k) = PosiçãoDaNotaNaPauta(k)
            ValoreS(0) = "Piano Superior-bY"
        Next k 'fecha  ciclo sub AdicionandoLinhasMemóriaPauta

        'PIANO INFERIOR AS NOTAS GERADAS PARA CADA POSIÇÃO  K REPETEM SE DE 2 em2 ou 3/5 para gerar os tons '
        'repetindo as notas a mesma observação se aplica ao piano inferior '

        For k = 1 To (ColCount - 1)
            '----------------------INICIO DE DESLOCAÇÃO---------------------------------------------
            Dim Correction2 As Int16 = EspaçoEntreLinhas / 2 * (Nota2 - 1)
            'NOTAS: 'dB-SOL000'Grave,DO000'Pauta Central,DOCentr1,DO2,DOC3,FAC4,bSOLC5,bSIC,bDOC6,bFAC,bSIbC,dbSOLC'

            octetos = Mid(OrdemDasNotasComBemóis(k), 4, 1)
            'dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'

            If Mid(OrdemDasNotasComBemóis(k), 1, 1) = "b" Then octetos = Mid(OrdemDasNotasComBemóis(k), 5, 1)

            If Mid(OrdemDasNotasComBemóis(k), 1, 3) = "SOL" Then octetos = Mid(OrdemDasNotasComBemóis(k), 5, 1)
            If Mid(OrdemDasNotasComBemóis(k), 1, 4) = "bSOL" Then octetos = Mid(OrdemDasNotasComBemóis(k), 6, 1)

            'Substituição do valor da variável NS pelo valor das notas ,sendo este dado por Val(NS),equivale a 1 +(12* a)

            If IsNumeric(CInt(Val(octetos))) Then
                ' Oitava2 becomes -1 the same way. If no branch matches, PosiçãoDaNotaNaPauta(k)
                ' still holds the upper-staff value of that column, and only the range check below
                ' can change it.
                Oitava2 = Val(octetos) - 1
            End If 'Isnumeric'

            'as escavações no teclado são mais lentas porque são ajustados  independentemente  Piano Inferior'
            '-------------------------INICIO DE DESLOCAÇÃO-----------------------------------------------------

            'NOTAS BEMÓIS:'dB-SOL000'Grave,DO000'Pauta Central,DOCentr1,DOC2,DOC3,FAC4,bSIC,DOCAlt,Re'  '
            ' -------------
            '---------------------------------------------------------DO1-------------------------------------

            'NOTAS POR ORDEM:'dB-SOL000'Grave,DO000'Pauta Central,DOCentr1,DOC2,DOC3,FAC4,bSOLC5,bSIC,bDOC6,FAAlt'  '

            ' -------------
            'NOKIA dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
            'NOKIA Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'

            ' ------------------------------------------dB-SOL0 para Do1-------------------------------
            ' -------------

            If k = 1 + (12 * Oitava2) Then
                ' The lower staff reuses PosiçãoDaNotaNaPauta. The upper values are already copied
                ' into ValoreS, so overwriting them loses nothing this sub still reads. The step
                ' mapping is the same as above, counted up from AlturaPautaInferior.
                Nota2 = 1 + (7 * Oitava2)
                Correction2 = (EspaçoEntreLinhas / 2) * (Nota2 - 1)

                ' With AlturaDaPauta 300 and CorrecçãoYPautaI 0, k=1 gives 305. That is above
                ' AlturaDaPauta, so the range check below turns it into 310.
                PosiçãoDaNotaNaPauta(k) = AlturaPautaInferior - Correction2 - CorrecçãoYPautaI 'ATENÇÃO ESTAMOS NA PAUTA APARA INFERIOR'

                'NOKIA do dbSOL0 0---250,Do1---220  
                'NOKIA_COM OBEMOL dbSOL0 0---250,b-DO1---220 , 
                'NOKIA dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
                'NOKIA 'DO1,Re1,N-Mi1,FA1,G-SOL1,Si1,DO2  
            End If 'k=1 ou k=2 um oito octeto 

            ' -------------
            '---------------------------------------DO2, Dbr2, Re2, N-Mi2, FA2, G-SOL2, SIb2 -------------------------------------------------
            ' -------------

            If k = 2 + (12 * Oitava2) Or k = 3 + (12 * Oitava2) Then
                Nota2 = 2 + (7 * Oitava2)
                Correction2 = EspaçoEntreLinhas / 2 * (Nota2 - 1)

                PosiçãoDaNotaNaPauta(k) = AlturaPautaInferior - Correction2 - CorrecçãoYPautaI
                'NOKIA NOKIA_COM OBEMOL dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
                'NOKIA_COM OBEMOL dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'

                'NOKIA do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
            End If 'Condição k=2 ou k=3 um oito octeto 
            ' -------------
            '-------------------------------------------CONTINUAÇÃOO _ MI2,FA2-----------------------------------------------
            ' -------------

            If k = 4 + (12 * Oitava2) Or k = 5 + (12 * Oitava2) Then
                Nota2 = 3 + (7 * Oitava2)
                Correction2 = EspaçoEntreLinhas / 2 * (Nota2 - 1)
                PosiçãoDaNotaNaPauta(k) = AlturaPautaInferior - Correction2 - CorrecçãoYPautaI
                'NOKIA nokia  NOKIA_COM OBEMOL dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'Fim O bemol Ultimo 
            End If 'Condição k =4 ou k-5  um oito octeto 

            ' -------------
            '-------------------------------------------------------------FAb3------------------------------------------
            ' -------------

            If k = 6 + (12 * Oitava2) Then
                Nota2 = 4 + (7 * Oitava2)
                Correction2 = EspaçoEntreLinhas / 2 * (Nota2 - 1)

                PosiçãoDaNotaNaPauta(k) = AlturaPautaInferior - Correction2 - CorrecçãoYPautaI
                ' NOKIA NOKIA_COM OBEMOL  dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'

            End If 'condição k=6 do sistema de bemóis um oito octeto 
            ' -------------
            '--------------------------------------SOL4 e SIb4---------------------------------------------
            ' -------------
            If k = 7 + (12 * Oitava2) Or k = 8 + (12 * Oitava2) Then
                Nota2 = 5 + (7 * Oitava2)
                Correction2 = EspaçoEntreLinhas / 2 * (Nota2 - 1)

                PosiçãoDaNotaNaPauta(k) = AlturaPautaInferior - Correction2 - CorrecçãoYPautaI
                'NOKIA NOKIA  dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
                'NOKIA_COM OBEMOL dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'

            End If 'condição k =7 ou k=8 um oito octeto 

            ' -------------
            '------------------------DOA6,N-Re6,M-mi6------------------------------------------------
            ' -------------
            If k = 9 + (12 * Oitava2) Or k = 10 + (12 * Oitava2) Then
                Nota2 = 6 + (7 * Oitava2)
                Correction2 = EspaçoEntreLinhas / 2 * (Nota2 - 1)

                PosiçãoDaNotaNaPauta(k) = AlturaPautaInferior - Correction2 - CorrecçãoYPautaI
                ' NokIA NOKIA_COM OBEMOL  dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
                'NOKIA_COM OBEMOL dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'

            End If

            'Condição K=9 ou K=10: DOMIFA6,Re6,Mi6'
            ' -------------
            '---------------------------------------SOL6 ------------------------------------
            ' -------------
            If k = 11 + (12 * Oitava2) Or k = 12 + (12 * Oitava2) Then
                Nota2 = 7 + (7 * Oitava2)
                Correction2 = EspaçoEntreLinhas / 2 * (Nota2 - 1)

                PosiçãoDaNotaNaPauta(k) = AlturaPautaInferior - Correction2 - CorrecçãoYPautaI

                'NOKIA_COM OBEMOL   dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'


                'NOKIA NOKIA DOSOL6'
                'NOKIA_COM OBEMOL dbSOL0,DO0,Do0,Re0,Mi0,m-FA0,FA0,dB-SOL0,SOL0,SiB0,DOA1,Re1,Mi1,M-FA1,dB-SOL1,m-SOL1,SiB1,DOA2,Re2,N-Mi2,FA2,SOL2,SiB2,DOA3,Re3,No-Mi3,FA3,No-SOL3,SiB3,DoA4,FA4,dB-SOL4,SOL4,SiB4,DoA5,M-FA5,dB-SOL5,m-SOL5,SiB5,DOA6,N-Re6,M-mi6,M-FA6,SOL6'
            End If

            ' Verificação se correcta a altura se está entre os extremos deste PianoInf AlturaDaPauta/3 e   2 * AlturaDaPauta / 3  + AltoPiano'

            'If = Principio da Verificação  se correcta a altura se está entre os extremos deste Piano I 

            If PosiçãoDaNotaNaPauta(k) < TopoDaPautaInferior Or PosiçãoDaNotaNaPauta(k) > AlturaDaPauta Then ' Alto piano corresponde á altura total da divisão 
                ' Values outside AlturaDaPauta/3 to AlturaDaPauta become AlturaPautaInferior + 5,
                ' which is 310 when AlturaDaPauta is 300.
                PosiçãoDaNotaNaPauta(k) = AlturaPautaInferior + 5
            End If 'If Fim da Verificação

            ValoreI(k) = PosiçãoDaNotaNaPauta(k)

        Next k '   Fecha o ciclo   For '

        ValoreI(0) = "Piano Inferior-bY" 'Isto evita que o Valore (0) permaneça vazio dado que não pode ficar pois  tem de ser preenchido para constar da primeira coluna  '

        'Campuls para parametrizar a DataGrid que servirá de Memória  '

        With MemóriaPauta
            .RowHeadersDefaultCellStyle = New DataGridViewCellStyle With {
                .BackColor = Beige,
                .Font = New Font("Verdana", 8, FontStyle.Bold)}

            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken 'Estte codigo e o anterior, s'ac. como um todo para criar uma barra lateral'
            ' The upper row goes in first and the lower row second. Column 0 of each takes the
            ' label from ValoreS(0) or ValoreI(0).
            .Rows.Add(ValoreS)
            .Rows.Add(ValoreI)
            .AutoSize = True
        End With
        ' Exit Sub keeps the normal path from running into the message below.
        Exit Sub

' Any runtime error after On Error ends the sub here. Rows and cells written before the error stay
' in the grid.
FindErro:        MsgBox("Detectado Erro na Sub AdicionandoLinhasMemóriaPautaComBemóis :  " & ErrorToString())

    End Sub

    'Rotinas para PICTUREINFO1  referentes  GoBackToSuP  (subir notas ) E GoUptoSuP (descer Notas)  Piano Superior'

    'Retornar a crisálida sem notas escritas ou depois de escritas'


    Public Sub ComandosParaGerirEscritaNaPauta()
        On Error GoTo finderro
        'Variáveis necessárias PARA GOnext, GoBack, GoUp GODOWN
        Dim BMPgoNextSup, BMPgoBackSup, BMPgoNextInf, BMPgoBackInf As Bitmap
        ' Each image is scaled to 40 x 25, the size of its button.
        BMPgoNextSup = New Bitmap(My.Resources.GoOnSup, New Size(40, 25)) 'variavel para atribuir á Imagem Nr.1  
        BMPgoBackSup = New Bitmap(My.Resources.GoBackSup, New Size(40, 25))
        BMPgoNextInf = New Bitmap(My.Resources.GoOnInf, New Size(40, 25)) 'variavel para atribuir á Imagem Nr.1  
        BMPgoBackInf = New Bitmap(My.Resources.GoBackInf, New Size(40, 25))

        ' The four buttons are the form's own fields, which LoadTooltips reads. Clicks reach the
        ' handlers through the AddHandler calls below, and each call of this sub adds another set.
        GoOnSup = New Button
        GoOnSup.Location = New Point(10, 550) 'Vertical é a mais intuitiva portanto não mudou escreve sempre vertical_]Sub 
        GoOnSup.Size = New Size(40, 25)
        GoOnSup.Image = BMPgoNextSup

        GoOnSup.Visible = True
        GoOnSup.Enabled = True
        GoOnSup.Cursor = Cursors.Hand
        ' ttip12 to ttip15 are only declared in this class and must already exist. An error here
        ' jumps to finderro, and the buttons not yet added are never added.
        ttip12.SetToolTip(GoOnSup, "Retomar Notas Apagadas - Piano Sup")
        Me.Controls.Add(GoOnSup)
        AddHandler GoOnSup.MouseDown, AddressOf GoOnSuP_MouseDown

        GoBackSup = New Button
        With GoBackSup
            ttip13.SetToolTip(GoBackSup, "Apagar Notas  - Piano Sup")
            .Location = New Point(760, 550) 'Vertical é a mais intuitiva portanto não mudou escreve sempre vertical_]Sub 
            .Size = New Size(40, 25)
            .Image = BMPgoBackSup
            .Visible = True
            .Enabled = True
            .Cursor = Cursors.Hand
        End With

        Me.Controls.Add(GoBackSup)
        AddHandler GoBackSup.MouseDown, AddressOf GoBackSuP_MouseDown

        GoOnInf = New Button
        GoOnInf.Location = New Point(10, 575) 'Vertical é a mais intuitiva portanto não mudou escreve sempre vertical_]Sub 
        GoOnInf.Size = New Size(40, 25)
        ' The lower buttons use BackgroundImage instead of Image. With the default Tile layout and
        ' a bitmap the size of the button, one copy fills it.
        GoOnInf.BackgroundImage = BMPgoNextInf

        GoOnInf.Visible = True
        GoOnInf.Enabled = True
        GoOnInf.Cursor = Cursors.Hand
        ttip14.SetToolTip(GoOnInf, "Retomar Notas Apagadas - Piano Inf")
        Me.Controls.Add(GoOnInf)

        AddHandler GoOnInf.MouseDown, AddressOf GoOnInf_MouseDown

        GoBackInf = New Button
        GoBackInf.Location = New Point(760, 575) 'Vertical é a mais intuitiva portanto não mudou escreve sempre vertical_]Sub 
        GoBackInf.Size = New Size(40, 25)
        GoBackInf.BackgroundImage = BMPgoBackInf

        GoBackInf.Visible = True
        GoBackInf.Enabled = True
        GoBackInf.Cursor = Cursors.Hand
        ttip15.SetToolTip(GoBackInf, "Apagar Notas  - Piano Inf")
        Me.Controls.Add(GoBackInf)

        AddHandler GoBackInf.MouseDown, AddressOf GoBackInf_MouseDown

        Exit Sub
finderro: MsgBox("Detectado um erro na  sub ComandosParaGerirEscritaNaPauta ..." & ErrorToString())

    End Sub

    'Mns na grelha memória são colocados mais p reenchimentode forma imediata como constar da pauta 2 pos 117 '

    Public Sub GoOnSuP_MouseDown(Sender As Object, e As MouseEventArgs)
        ' The counter is raised before the test and lowered again when the test fails, so refused
        ' clicks leave MemPautaSup where it was.
        MemPautaSup += 1  '----------Está  Sub acrescenta a bitmap de Fundo  e simultaneamente é responsável pela contagem  da MemPauta Superior '

        ' Allowed indices run from 0 to MemMáxima - 2; with MemMáxima 10 the last image shown is
        ' index 8. At least one X coordinate must already be 40 or more.
        If MemPautaSup < (MemMáxima - 1) And MemPautaSup >= 0 And (CoordenadaXSup >= 40 Or CoordenadaXInf >= 40) Then

            ' Both X coordinates advance together by 20 and stop once past 7980, so 8000 is the
            ' largest value reached.
            If CoordenadaXSup <= 7980 Then CoordenadaXSup = CoordenadaXSup + EspassamentoEntreNotas ' Ajustar para ParamWidth
            If CoordenadaXInf <= 7980 Then CoordenadaXInf = CoordenadaXInf + EspassamentoEntreNotas

            ' There is no On Error here, so an index beyond BitmapMemPautaSup raises an unhandled
            ' exception.
            PautaPictureBox.BackgroundImage = BitmapMemPautaSup(MemPautaSup) 'Retoma a pauta 
            ' lblChords needs at least 13 labels for index 12.
            lblChords(ndToques).Text = "MemPautaSup= " & MemPautaSup

        Else
            MemPautaSup -= 1
            MsgBox("Atingiu o limite  de memória .... Se continuar vai apagar os dados e reiniciá-la !")
            Exit Sub
        End If

    End Sub 'Fim de refrescamento da pauta com mais um campo seleccionado 

    'Subir Pauta  ----------------------------------------------------------'
    Public Sub GoBackSuP_MouseDown(Sender As Object, e As MouseEventArgs)

        ' The decrement is undone when refused, so MemPautaSup never goes below 0.
        MemPautaSup -= 1  '----------Está  Sub subtrai à  bitmap de Fundo  e simultaneamente é responsável pela contagem  da MemPauta Superior '

        ' This test reads only CoordenadaXSup. GoBackInf_MouseDown reads only CoordenadaXInf,
        ' while both forward handlers accept either one.
        If MemPautaSup >= 0 And CoordenadaXSup >= 40 Then

            ' X only drops while above 40, so 40 is the floor: 60 becomes 40 and then stays.
            If CoordenadaXSup > 40 Then CoordenadaXSup = CoordenadaXSup - EspassamentoEntreNotas
            If CoordenadaXInf > 40 Then CoordenadaXInf = CoordenadaXInf - EspassamentoEntreNotas

            PautaPictureBox.BackgroundImage = BitmapMemPautaSup(MemPautaSup) 'Retoma a pauta 
            lblChords(ndToques).Text = "MemPautaSup= " & MemPautaSup

        Else
            MemPautaSup += 1
            MsgBox("Atingiu o limite  minimo  da  PAUTA")
            Exit Sub
        End If
    End Sub 'Fim do refrescamento com menos um campo seleccionado 
    'PICTUREINFO2 ------------------------'
    'Descer Pauta '
    Public Sub GoOnInf_MouseDown(Sender As Object, e As MouseEventArgs)

        ' Raised before the test and lowered again on refusal, as in GoOnSuP_MouseDown.
        MemPautaInf += 1  '----------Está  Sub acrescenta a bitmap de Fundo  e simultaneamente é responsável pela contagem  da MemPauta Inferior '

        ' Same limits as GoOnSuP_MouseDown, but for MemPautaInf and BitmapMemPautaInf; both X
        ' coordinates still move together.
        If (MemPautaInf < (MemMáxima - 1)) And MemPautaInf >= 0 And ((CoordenadaXSup >= 40) Or (CoordenadaXInf >= 40)) Then
            If CoordenadaXSup <= 7980 Then CoordenadaXSup = CoordenadaXSup + EspassamentoEntreNotas
            If CoordenadaXInf <= 7980 Then CoordenadaXInf = CoordenadaXInf + EspassamentoEntreNotas

            PautaPictureBox.BackgroundImage = BitmapMemPautaInf(MemPautaInf) 'Retoma a pauta 
            lblChords(ndToques).Text = "MemPautaInf= " & MemPautaInf
        Else
            MemPautaInf -= 1
            MsgBox("Atingiu o limite  superior  da  PAUTA")
            Exit Sub
        End If

    End Sub 'Fim de refrescamento da pauta com mais um campo seleccionado 

    'Subor Pauta'
    Public Sub GoBackInf_MouseDown(Sender As Object, e As MouseEventArgs)
        ' The decrement is undone when refused, so MemPautaInf never goes below 0.
        MemPautaInf -= 1  '----------Está  Sub subtrai à  bitmap de Fundo  e simultaneamente é responsável pela contagem  da MemPauta Inferior '

        If MemPautaInf >= 0 And CoordenadaXInf >= 40 Then

            If CoordenadaXSup > 40 Then CoordenadaXSup = CoordenadaXSup - EspassamentoEntreNotas
            If CoordenadaXInf > 40 Then CoordenadaXInf = CoordenadaXInf - EspassamentoEntreNotas

            PautaPictureBox.BackgroundImage = BitmapMemPautaInf(MemPautaInf) 'Retoma a pauta 
            lblChords(ndToques).Text = "MemPautaInf= " & MemPautaInf
        Else
            MemPautaInf += 1
            MsgBox("Atingiu o limite  minimo  da  PAUTA")
            Exit Sub
        End If
    End Sub 'Fim do refrescamento com menos um campo seleccionado 

    'Rotinas do ManualEraseBtn na sub manual '
    Private WithEvents FlNotePanel As FlowLayoutPanel
    Private WithEvents InfoNoteLaBel As Label
    Private WithEvents ManualReset As Button

    ' a instrução sub  Eraser // reser sub é de caracter global deve ser lida imediatamente quando se aciona o form 0 '

    Public Sub MostroárioMusical() 'Criar uma lista de labels no panel em que se poderão arrastar para a pauta  '
        'ORIENTAÇÃO DESTA FORMA É DE TOP/DOWN 
        Dim PainelNotas As New FlowLayoutPanel
        With PainelNotas
            .Location = New Point(5, 230)
            .Size = New Size(800, 70)
            .AutoScroll = True
            ' The panel is 70 high with a single border. Each 36 x 48 label plus its default
            ' 3-pixel margins needs 54, so two never fit in one column. The labels wrap into one
            ' horizontal line that scrolls sideways.
            .FlowDirection = FlowDirection.TopDown
            .VerticalScroll.Visible = False
            .HorizontalScroll.SmallChange = 50
            .HorizontalScroll.LargeChange = 100
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = Beige
            .HorizontalScroll.Maximum = 2000
            .HorizontalScroll.Minimum = 0
            .AllowDrop = True 'Oa labels neste caixa são arrastáveis que é qu elhe attribui a capacidade de arrastar  '
            .Contains(CharLabel(CharNumber))
        End With

        Me.Controls.Add(PainelNotas)

        ''Rotinas ManualClear etc.,

        With ManualClearBtn
            .Text = "Undo"
            .Location = New Point(160, 575)
            .Visible = True
            .Size = New Size(40, 20)
            .Font = New Font("Arial", 6, FontStyle.Bold)
            .FlatStyle = FlatStyle.Standard
            .BackColor = CadetBlue
            .ForeColor = DarkBlue
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
        End With
        AddHandler ManualClearBtn.MouseClick, AddressOf ManualClearBtn_MouseClick
        Me.Controls.Add(ManualClearBtn)

        With ManualRedrawBtn
            .Text = "Redo"
            .Location = New Point(200, 575)
            .Visible = True
            .Size = New Size(40, 20)
            .Font = New Font("Arial", 6, FontStyle.Bold)
            .FlatStyle = FlatStyle.Standard
            .BackColor = Cyan
            .ForeColor = DarkGreen
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
        End With
        AddHandler ManualRedrawBtn.MouseClick, AddressOf ManualRedrawBtn_MouseClick
        Me.Controls.Add(ManualRedrawBtn)

        With ManualReset
            .Text = "RESET"
            .Location = New Point(180, 555)
            .Visible = True
            .Size = New Size(40, 20)
            .Font = New Font("Arial", 6, FontStyle.Bold)
            .FlatStyle = FlatStyle.Standard
            .BackColor = RoyalBlue
            .ForeColor = DarkRed
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
        End With
        AddHandler ManualReset.MouseClick, AddressOf ManualReset_MouseClick
        Me.Controls.Add(ManualReset)

        'INTRODUÇÃO DE CÓDIGO RELATIVO AO HOVER
        PautaPictureBox.Controls.Add(InfoNoteLaBel)

        ' InfoNoteLaBel is a child of PautaPictureBox, so its Location is in picture-box
        ' coordinates. It stays hidden at 0,0 until a drag passes over.
        With InfoNoteLaBel
            .Location = New Point() 'New Point e ,Y'
            .Visible = False
            .Size = New Size(50, 15) 'New Size (w,h) 
            .Font = New Font("Arial", 8, FontStyle.Bold)
            .BorderStyle = BorderStyle.None
            .BackColor = Transparent
            .ForeColor = DarkBlue
            .TextAlign = ContentAlignment.MiddleCenter
            .BringToFront()
        End With

        PautaPictureBox.Controls.Add(InfoNoteLaBel)

        'Rotinas de geração da caixinha de ferramentas com as Notas em formato Icone ou bitmap '
        '___________________________________________________________________________________________________________________________________________________________________________

        For i = 0 To CharNumber - 1
            CharLabel(i) = New Label
            With CharLabel(i)
                ' The FlowLayoutPanel positions its children itself, so this Location does not
                ' decide where the label appears.
                .Location = New Point(10 * (i - 1) + 5, 230)
                .Size = New Size(36, 48)
                .Tag = i
                ' ObjList, IconCodeNames and CharLabel must each hold at least CharNumber entries.
                ' The Name set here becomes MyCharName when the label is pressed.
                .Image = ObjList(i).ToBitmap
                .Name = IconCodeNames(i)
                .BackColor = Transparent
                .BorderStyle = BorderStyle.Fixed3D
                .AutoEllipsis = True
                .Handle.Equals(FlNotePanel) 'Não me lembro para que serve esta propriedade'
            End With

            PainelNotas.Controls.Add(CharLabel(i))

            AddHandler CharLabel(i).MouseDown, AddressOf CharLabel_MouseDown
            AddHandler CharLabel(i).MouseCaptureChanged,
            AddressOf CharLabel_MouseCaptureChanged 'Neste momento temos Capturado o label no lol '
            AddHandler CharLabel(i).MouseLeave, AddressOf CharLabel_MouseLeave
            AddHandler CharLabel(i).DragOver, AddressOf CharLabel_DragOver

            AddHandler CharLabel(i).DragEnter, AddressOf CharLabel_DragEnter
            AddHandler CharLabel(i).DragDrop, AddressOf CharLabel_DragDrop

        Next i

    End Sub

    'CODIGO LABELS VOADORES

    'Activação do MousePress no ToolBox com as Notas  Mono      'InfoNoteLaBel deverá apater se ao conteudo da proprieda Name de cada Label '
    Private Sub CharLabel_MouseDown(Sender As Object, e As MouseEventArgs)
        ' IndexOf returns -1 for a sender not in CharLabel, and CharLabel(-1) then raises an
        ' error; this sub has no On Error.
        MyIndex = Array.IndexOf(CharLabel, Sender)
        'Toda a area relativa á deteção do nome da Label encobre desde essa informação até .. à conversão para bitmap dessa mesma informação 
        MyCharName = CharLabel(MyIndex).Name
        Dim BMap, BMap2 As Bitmap 'AS duas bitmaps servem para iw buscar Os dados dos Icones e recuperar os dados dos mesmos nesta secção'
        BMap = New Bitmap(CharLabel(MyIndex).Image)
        ' The dragged bitmap is built from the label image, not the image itself, so the drop side
        ' can change it without altering the label.
        BMap2 = BMap.Clone
        BMap.Dispose()
        'Esta sub permite que a bitmap seja arrastada'
        IsClicked = True ' A variavel AS duas bitmaps servem para iw buscar Os dados dos Icones e recuperar os dados dos mesmos nesta secção'
        ' DoDragDrop returns only when the drag ends. The data carried is a Bitmap, the type
        ' CharLabel_DragOver checks for.
        CharLabel(MyIndex).DoDragDrop(BMap2, DragDropEffects.Copy Or DragDropEffects.Move)
        BMap2.Dispose()
    End Sub
    'QUANDO A CAPTURA MUDA ISTO É AGUARDAR'
    Private Sub CharLabel_MouseCaptureChanged(Sender As Object, e As EventArgs)

    End Sub

    Private Sub CharLabel_MouseLeave(Sender As Object, e As EventArgs)
        ' Leaving the label clears IsClicked.
        IsClicked = False
    End Sub

    'Activação mediante o arrastamento de um icone do LayoutPanelFlow

    Private Sub CharLabel_DragOver(Sender As Object, e As DragEventArgs) Handles PautaPictureBox.DragOver
        'Para Isto ocorrer não pode haver vazio 
        On Error GoTo ERROR_1
        ' Drags carrying no Bitmap get no effect and skip the lookup.
        If Not e.Data.GetDataPresent(GetType(Bitmap)) Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Move 'Acções possiveis de arrastamento Copy ou Move' '
            If (e.Effect = DragDropEffects.Move) Then
                ' DragEventArgs X and Y are screen coordinates, hence PointToClient for positions
                ' inside PautaPictureBox.
                Dim p6 As Point = PautaPictureBox.PointToClient(New Point(e.X + 20, e.Y)) 'Quando se arrasta a nota o x tem de vir sempre à direita '
                Dim p7 As Point = PautaPictureBox.PointToClient(New Point(e.X + 20, e.Y - 6))
                ' p6 only shifts X, so Coordy is the pointer's own Y inside PautaPictureBox; the
                ' note lookup uses Y alone.
                Coordy = p6.Y ' Esta Rotina ajuda a definir um ponto em Y igual ao Mouse e X a 20 por ser sempre a coordy colocada correcta como  de desenho que identifica a nota no momento do desenho

                With InfoNoteLaBel
                    .Visible = True
                    ' p7 places the label 20 pixels right of and 6 above the pointer.
                    .Location = p7 ' Definição da localização no PictuReBoX1 feita no passo anterior 
                    If Not IsNothing(ImgBonecoCurrente) Then
                        .Image = ImgBonecoCurrente
                        .Size = ImgBonecoCurrente.Size
                    Else
                        'Boneco em mudo==========================================================
                        .Image = My.Resources.Boneco6 'Questão de Performance 11 MS para acessar Resources 
                        ' Each read of My.Resources.Boneco6 loads a fresh copy, so this flip
                        ' mirrors that copy once on every DragOver rather than toggling one image.
                        .Image.RotateFlip(RotateFlipType.RotateNoneFlipX) '   
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Size = BonecoSize
                        .Update()
                    End If

                    .BackColor = Transparent
                    .TextAlign = ContentAlignment.BottomCenter 'vertical é no centr '
                    ' Esta ROTINA de HoveR continua com a obtenção da nota em inglês e em Pt e a substituição da coordy pela tabela previa do ColG a em inventario 

                    If Coordy Mod 5 = 0 Then
                        .ForeColor = Red
                        ' The label shows whatever RetornaNomeDaNota holds after this call.
                        ObtençãoDaNotaPelaCoordenada(Coordy, MyCharName) '  A SEGUIR MOSTRA  EM HoveR  Que Nota em PT e Inglês se escreverá Com um BAUD de tolerância'
                        .Text = RetornaNomeDaNota

                    Else
                        ' The single-line If applies Else only to remainders 3 and 4. VB Mod keeps
                        ' the sign of Coordy, so a negative Coordy above the picture box gives 0
                        ' or less and counts as below 3, e.g. -7 Mod 5 = -2.
                        If Coordy Mod 5 < 3 Then .ForeColor = YellowGreen Else RetornaNomeDaNota = "" 'Se por acaso COORDY +-5 for maior ou menor que uma linha ou um hiato 
                    End If

                    .Update()
                End With
            End If ' Este fecha o teste da acção Move necessário para terminar a acção de 21 a 23 e fecha aparte ImageThB Value ') Then
        End If ' Este fecha o teste da acção Move necessário para terminar a acção de 21 a 23'
        Exit Sub
' DragOver fires repeatedly during a drag, so an error that persists raises a message box on each
' event.
ERROR_1: MsgBox("Detectado  Erro na Sub CharLabel_DragOver" & ErrorToString())
    End Sub

    'Variáveis globais Definam os calculos necessários para saber com rigor que nota está mais próxima da posição que se estabeleceu'

    'NoteIniSUP, 'SIbAlt2,DoAlt3, FAAlt4 '

#Region "NÃO ALTERAR REGION--'DECLARAÇÃO E VERIFICAÇãO DA  QUANTIDADE DE CARACTERES ESPAÇOS OU CARACTERESS EXISTENTES NOS CAMPOS '"


    'Faz se um loop sobre as colunas devido ao excesso de informação para ler convocando uma sub_'

#End Region

End Class
