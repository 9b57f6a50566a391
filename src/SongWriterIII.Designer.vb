<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SongWriterIII
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private RevisionX As String


    Private ApresentaçãoBoolean As Boolean
    Private MostrarCódigo As Boolean
    Private lblMuscKey() As System.Windows.Forms.Label
    Private lblChordscKey() As System.Windows.Forms.Label
    Private lblInstruments() As System.Windows.Forms.Label
    Private lblOctave() As System.Windows.Forms.Label
    Private lblChords() As System.Windows.Forms.Label
    Friend WithEvents FlLayPanel2 As System.Windows.Forms.FlowLayoutPanel
    Private lblTitle As System.Windows.Forms.Label
    Private numKeysBlack() As Integer
    Private numKeysWhite() As Integer
    Private hMidiOut As IntPtr
    Private intMsg, intMsgChords As Integer
    Private Msg As NativeMethodsIII.MidiMsg
    Private Octave As Byte
    Private TrueOct As Integer
    Private SeteNotas() As String
    Private DozeNotasComSustenidos() As String 'Matriz de dimensão 12, com as 12 notas com Sustenido de 0 a 11.
    Private DozeNotasComBemóis() As String 'Matriz de dimensão 12, com as 12 notas com bemois de 0 a 11(b12)
    Private NamedChords() As String
    Private VerifyChordsExist As Boolean
    Private ChordsName As String
    Private KeyChordsName As String
    Private ListKeyPress As List(Of Integer)
    Private VolumeKey As Byte
    Private Instrument1InMemory, Instrument2InMemory, RelevantNotes1, RelevantNotes2, RelevantNotes3, RelevantNotes4, RelevantNotes5, RelevantNotes6, RelevantNotes7, RelevantNotes8, RelevantNotes9, RelevantNotes10, RelevantNotes11, RelevantNotes12 As Integer
    Private LblcomboInfo As System.Windows.Forms.Label
    Private LblInstrumInfo As System.Windows.Forms.Label
    Private StrSoloInstrument As String
    Private StrInstrument As String
    Private ModeKeysDown As String
    Private ButtonSwitch1 As System.Windows.Forms.Button
    Private ButtonSwitch2 As System.Windows.Forms.Button
    Private Note As Byte
    Private NoteChords As Byte
    Private NoteTest As Byte
    Private NotaChordsName() As String 'Matriz de dimensão 12 que guarda as 12 notas musicais independentemente da oitava
    Private MemóriaPautaPanel As System.Windows.Forms.FlowLayoutPanel
    Private NotaSolo As String
    Private NotaChords As String
    Private TeclaSupIsClickid As Boolean
    Private TeclaInfIsClickid As Boolean
    Private AlturaDaPauta, ComprimentoDaPauta, EspassamentoEntreNotas As Integer
    Private MemMáxima As Integer
    Private BitmapMemPautaSup() As System.Drawing.Bitmap
    Private BitmapMemPautaInf() As System.Drawing.Bitmap
    Private CorrecçãoAdaptativa, MemPautaSup, MemPautaInf, CoordenadaYSup, CoordenadaYInf, CoordenadaXSup, CoordenadaXInf, MemMaxManual As Integer
    Private BitmapMemPautaManual() As System.Drawing.Bitmap
    Private IndiceMemPautaManual As Integer
    Private LabelInfo As System.Windows.Forms.Label
    Private LabelInfo2 As System.Windows.Forms.Label
    Private TextInput As System.Windows.Forms.TextBox
    Private TextInput2 As System.Windows.Forms.TextBox
    Private PSup() As String  'Matriz de dimensão 12 que guarda as 12 notas musicais que calham na pauta Superior(Treble Clef).
    Private PInf() As String 'Matriz de dimensão 12 que guarda as 12 notas musicais que calham na pauta Inferior(Bass Clef)
    Private OrdemDasNotasComSustenidos() As String 'Matriz com as 12 notas que ocupam os 12 tons de uma oitava em que o efeito natural ou não tiver acidente(Dó, Si#, lá#, Sol#, Fá, Mi, Ré#)
    Private OrdemDasNotasComBemóis() As String 'Matriz com as 12 notas que ocupam os 12 tons de uma oitava em que o efeito natural ou não tiver acidente(Dó, Mi, Ré, Si, Fá, La, Sol)
    Private Acidentes As String
    Private CorrecçãoYPautaI, CorrecçãoYPautaS, DimColunas, DimPSup, DimPInf, ColCount As Integer
    Private AcidSustenido, AcidBemol As Boolean

    Private IcoSize As System.Drawing.Size
    Private IconsCollection As Microsoft.VisualBasic.Collection
    Private IconsCount As Integer
    Private ObjList As System.Collections.Generic.List(Of System.Drawing.Icon)
    Private IconNames() As String
    Private IconCodeNames() As String
    Private IconsList As System.Windows.Forms.ImageList
    Private i As Integer

    Private CharNumber As Integer
    Private CharLabel() As System.Windows.Forms.Label
    Private MyIndex As Integer
    Private ImgNotaCurrente As System.Drawing.Bitmap
    Private IsClicked As Boolean
    Private CharImgList As System.Windows.Forms.ImageList
    Private NewPt, Start, PtLabel As System.Drawing.Point

    Private MyCharName As String 'Lista com os nomes das notas que estão carregadas na pauta numa instância(Momento), de outra forma estão em memória no momento corrente, ou seja são as notas actualmente carregadas no programa.
    Private RetornaNomeDaNota As String
    Private Coordy As Integer
    Private NotaFinalNoDrop As Integer
    Private ColocaçãoGuiadaDaNota As Integer
    Private NumItensAdicionados As Integer
    Private MatNotasDragDrop() As String
    Private MatPosDragDrop() As System.Drawing.Point
    Private MatSomDragDrop() As Integer
    Private MatIndexDragDrop() As Integer
    Private CodeRichTextBox As System.Windows.Forms.RichTextBox
    Private MeuMenuStrip As System.Windows.Forms.MenuStrip
    Private CountLoops As Integer
    Private CountSteps As Integer
    Private Time As System.Timers.Timer
    Private Crono As System.Diagnostics.Stopwatch
    Private UTime As System.TimeSpan
    Private TimeReport As System.Threading.TimerCallback
    Private PautaRichTextBox As System.Windows.Forms.RichTextBox
    Private Andamento As Integer
    Private UltimaNotaMusical As Integer
    Private Compasso As Integer
    Private OpçãoLigação As Boolean
    Private Ligação As System.Drawing.Rectangle
    Private EspaçoAcidentes As Integer
    Private AcidentePermanente As String
    Private AcidenteIsolado As String
    Private Silencio As Integer
    Private BonecoSize As System.Drawing.Size
    Private BonecoCollection As Microsoft.VisualBasic.Collection
    Private BonecosCount As Integer
    Private BonecoList As System.Collections.Generic.List(Of System.Drawing.Image)
    Private BonecoLabel() As System.Windows.Forms.Label
    Private ImgBonecoCurrente As System.Drawing.Bitmap
    Private BonecoIndex As Integer

    Private ttip As System.Windows.Forms.ToolTip
    Private ttip2 As System.Windows.Forms.ToolTip
    Private ttip3 As System.Windows.Forms.ToolTip
    Private ttip4 As System.Windows.Forms.ToolTip
    Private ttip5 As System.Windows.Forms.ToolTip
    Private ttip6 As System.Windows.Forms.ToolTip
    Private ttip7 As System.Windows.Forms.ToolTip
    Private ttip8 As System.Windows.Forms.ToolTip
    Private ttip9 As System.Windows.Forms.ToolTip
    Private ttip10 As System.Windows.Forms.ToolTip
    Private ttip11 As System.Windows.Forms.ToolTip
    Private ttip12 As System.Windows.Forms.ToolTip
    Private ttip13 As System.Windows.Forms.ToolTip
    Private ttip14 As System.Windows.Forms.ToolTip
    Private ttip15 As System.Windows.Forms.ToolTip
    Private ttip16 As System.Windows.Forms.ToolTip
    Private ttip17 As System.Windows.Forms.ToolTip
    Private disposedValue As Boolean
End Class
