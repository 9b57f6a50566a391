' Declares the form's shared state: MIDI output, keyboard and chord labels, staff bitmaps, the
' note palette and the figures. InitializeComponent then builds the part of that state that is
' read before anything else: the version text, the staff size, the panels and rich text boxes, six
' figure images and the palette icons. Icons and figures are fetched from the resources by name,
' so each code name and each "Boneco" plus number must match a resource entry. Option Strict On
' forbids implicit narrowing, which is why each resource object goes through DirectCast.
Option Strict On
Imports System
Imports System.Threading
Imports RalviRex.NativeMethodsIII
Imports System.ComponentModel
Imports System.ComponentModel.TypeConverter
Imports System.Drawing
Imports System.Media
Imports System.Drawing.Drawing2D
Imports System.Threading.Timer
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Filled at the start of InitializeComponent by GetAssemblyFileVersion, which receives this
    ''' same field as its argument.
    ''' </summary>
    Dim RevisionX As String
    Public Rapidez As Integer
    Public Andamento As Integer
    ''' <summary>
    ''' The chord label that module Teclas writes while a key of the upper keyboard is held.
    ''' </summary>
    Public Const ndToques As Integer = 12
    Dim Precisão As Decimal

    Dim ApresentaçãoBoolean As Boolean
    Dim MostrarCódigo As Boolean

    Dim lblMuscKey() As Label
    Dim lblChordscKey() As Label

    Dim lblInstruments() As Label
    Dim lblOctave() As Label

    Public lblChords() As Label

    Dim lblTitle As Label

    'number of keys I want drawn
    Dim numKeysBlack() As Integer
    Dim numKeysWhite() As Integer

    Dim hMidiOut As IntPtr
    Dim intMsg As Integer
    Dim intMsgChords As Integer
    Dim Msg As NativeMethodsIII.MidiMsg
    Dim Octave As Byte
    Dim TrueOct As Integer
    Dim SeteNotas() As String
    Dim DozeNotasComSustenidos() As String
    Dim DozeNotasComBemóis() As String
    Dim NamedChords() As String
    Dim VerifyChordsExist As Boolean
    Dim ChordsName As String
    Dim KeyChordsName As String
    Dim ListKeyPress As List(Of Integer)
    Dim VolumeKey As Byte
    Dim Instrument1InMemory As Integer
    Dim Instrument2InMemory As Integer

    Dim LblcomboInfo As Label
    Dim LblInstrumInfo As Label
    Dim StrSoloInstrument As String
    Dim StrInstrument As String

    Dim ModeKeysDown As String

    Dim ButtonSwitch1, ButtonSwitch2 As Button

    Dim Note As Byte
    Dim NoteChords As Byte

    Dim NoteTest As Byte
    Dim NotaChordsName() As String

    Dim MemóriaPautaPanel As FlowLayoutPanel

    '*DATA SHOW*****************APAGAR NOTAS TOCADAS**************

    '*DECLARAÇÕES PARA GRAVAR E IMPRIMIR A PAUTA*****************************************
    Dim NotaSolo As String
    Dim NotaChords As String
    Dim TeclaSupIsClickid As Boolean
    Dim TeclaInfIsClickid As Boolean
    ''' <summary>
    ''' Set to 300 in InitializeComponent, before the staff builders read it.
    ''' </summary>
    Dim AlturaDaPauta As Integer
    ''' <summary>
    ''' Set to 8000 in InitializeComponent, so the staff is drawn far wider than it is tall.
    ''' </summary>
    Dim ComprimentoDaPauta As Integer
    Dim EspassamentoEntreNotas As Integer
    Friend WithEvents BitMapPauta As Bitmap
    Dim MemMáxima As Integer
    Dim BitmapMemPautaSup As Bitmap()
    Dim BitmapMemPautaInf As Bitmap()
    Dim CorrecçãoAdaptativa As Integer
    Dim MemPautaSup As Integer
    Dim MemPautaInf As Integer
    Dim CoordenadaYSup As Integer
    Dim CoordenadaYInf As Integer
    Dim CoordenadaXSup As Integer
    Dim CoordenadaXInf As Integer
    Dim MemMaxManual As Integer
    Dim BitmapMemPautaManual As Bitmap()
    Dim IndiceMemPautaManual As Integer
    Dim LabelInfo As Label
    Dim LabelInfo2 As Label
    Dim TextInput As TextBox
    Dim TextInput2 As TextBox
    Dim PSup As String()
    Dim PInf As String()
    Dim OrdemDasNotasComSustenidos As String()
    Dim OrdemDasNotasComBemóis As String()
    Dim Acidentes As String
    Dim CorrecçãoYPautaI As Integer
    Dim CorrecçãoYPautaS As Integer
    Dim DimColunas As Integer
    Dim DimPSup As Integer
    Dim DimPInf As Integer
    Dim ColCount As Integer
    Dim AcidSustenido As Boolean
    Dim AcidBemol As Boolean

    '*COLECÇÔES***************************************************************************************************************
    Dim IcoSize As Size
    ''' <summary>
    ''' Maps each code name to its icon, so an icon can be fetched by name. Add throws on a repeated
    ''' key, so every entry in IconCodeNames must stay distinct.
    ''' </summary>
    Dim IconsCollection As Microsoft.VisualBasic.Collection
    Dim IconsCount As Integer
    ''' <summary>
    ''' Holds the same icons in list order, so ObjList(n) matches IconNames(n). This gives access by
    ''' position where IconsCollection gives access by name.
    ''' </summary>
    Dim ObjList As List(Of System.Drawing.Icon)
    ''' <summary>
    ''' Refers to the IconCodeNames array itself, not a copy, so a change to an element through
    ''' either name is seen through both.
    ''' </summary>
    Dim IconNames As String()
    Dim IconCodeNames As String()
    Dim IconsList As ImageList
    Dim i As Integer
    Friend WithEvents LabelNewNote As Label
    ''' <summary>
    ''' Set to ObjList.Count, which is 27 for the current name list. It counts names, not successful
    ''' loads: ResourceManager.GetObject returns Nothing for an unknown name, DirectCast passes
    ''' Nothing through, and the entry is still added.
    ''' </summary>
    Dim CharNumber As Integer
    Dim CharLabel() As Label
    Dim MyIndex As Integer
    Dim ImgNotaCurrente As Bitmap
    Dim IsClicked As Boolean
    Dim CharImgList As ImageList
    Dim NewPt As Drawing.Point
    Dim Start As Drawing.Point
    Dim PtLabel As Drawing.Point
    Dim MyCharName As String
    Dim RetornaNomeDaNota As String
    Dim Coordy As Integer
    Dim NotaFinalNoDrop As Integer
    Dim ColocaçãoGuiadaDaNota As Integer
    Dim NumItensAdicionados As Integer
    Dim MatNotasDragDrop() As String
    Dim MatPosDragDrop() As Drawing.Point
    Dim MatSomDragDrop() As Integer
    Dim MatIndexDragDrop() As Integer

    '*RICH TEXT BOX***********************************************************************************************************
    Dim CodeRichTextBox As RichTextBox
    Dim MeuMenuStrip As MenuStrip

    Friend WithEvents frmProgressBar As Form
    Friend WithEvents MyProgressBar As ProgressBar
    Dim CountLoops As Integer
    Dim CountSteps As Integer

    Dim PautaRichTextBox As RichTextBox
    Dim UltimaNotaMusical As Integer
    Dim Compasso As Integer
    Dim OpçãoLigação As Boolean
    Dim Ligação As System.Drawing.Rectangle
    Dim EspaçoAcidentes As Integer
    Dim AcidentePermanente As String
    Dim AcidenteIsolado As String
    Dim Silencio As Integer
    Friend WithEvents TimerTeclasSup As System.Windows.Forms.Timer

    Dim DuraçãoDoImpulso As Integer
    Dim Marcar As Boolean

    Dim Indíce As Integer

    Dim CodificaçãoIcon As Integer

    Dim DesvioTemporal As Decimal

    Dim DesignaTeclas As String

    Dim IconsTeclasCollection As Microsoft.VisualBasic.Collection
    Dim IconsTeclasCodeNames As String()
    Dim IconsTeclas As Integer

    Friend WithEvents Bonecada As Form

    ''' <summary>
    ''' Every figure is 64 by 64 pixels.
    ''' </summary>
    Dim BonecoSize As Size
    ''' <summary>
    ''' Holds the resource names "Boneco1" to "Boneco6" as strings, not the images themselves.
    ''' </summary>
    Dim BonecoCollection As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Drives the loading loop: figures are numbered 1 to 6, and that number is appended to
    ''' "Boneco" to form each resource name.
    ''' </summary>
    Dim BonecosCount As Integer
    ''' <summary>
    ''' Holds the figure images in loading order, so entry 0 is Boneco1 and entry 5 is Boneco6.
    ''' </summary>
    Dim BonecoList As List(Of System.Drawing.Image)
    ''' <summary>
    ''' ReDim sets the upper bound to BonecosCount, so the array has indices 0 to 6, seven slots for
    ''' six figures.
    ''' </summary>
    Dim BonecoLabel() As Label
    Dim ImgBonecoCurrente As Bitmap
    Dim BonecoIndex As Integer
    Dim ttip As ToolTip
    Dim ttip2 As ToolTip
    Dim ttip3 As ToolTip
    Dim ttip4 As ToolTip
    Dim ttip5 As ToolTip
    Dim ttip6 As ToolTip
    Dim ttip7 As ToolTip
    Dim ttip8 As ToolTip
    Dim ttip9 As ToolTip
    Dim ttip10 As ToolTip
    Dim ttip11 As ToolTip
    Dim ttip12 As ToolTip
    Dim ttip13 As ToolTip
    Dim ttip14 As ToolTip
    Dim ttip15 As ToolTip
    Dim ttip16 As ToolTip
    Dim ttip17 As ToolTip

    Private disposedValue As Boolean

    ''' <summary>
    ''' Builds what the Load reads before its own builders run: the sizes of the staff, the two
    ''' scrolling panels with their boxes, the figures and the palette icons with their names.
    ''' </summary>
    Private Sub InitializeComponent()
        RevisionX = GetAssemblyFileVersion(RevisionX)
        AlturaDaPauta = 300
        ComprimentoDaPauta = 8000
        FlLayPanel2 = New FlowLayoutPanel()
        PautaRichTextBox = New RichTextBox()
        CodeRichTextBox = New RichTextBox()
        BonecoFlLayPanel = New FlowLayoutPanel()
        FlLayPanel = New FlowLayoutPanel()
        PautaPictureBox = New PictureBox()

        BonecosCount = 6
        BonecoSize = New Size(64, 64)
        ReDim BonecoLabel(BonecosCount)
        BonecoList = New List(Of Image)
        BonecoCollection = New Microsoft.VisualBasic.Collection()
        For n As Integer = 1 To BonecosCount
            BonecoCollection.Add("Boneco" & n)
            BonecoList.Add(DirectCast(My.Resources.ResourceManager.GetObject("Boneco" & n), Image))
        Next

        ' Code names: "_", the figure's rank (000 for a symbol), the kind, CS for a note or SS for a
        ' symbol, then the name. Each is also the name of its icon in the resources.
        IconCodeNames = {"_000xSSClaveDeSol24x48", "_000xSSClaveDeFa",
            "_001nCSSemiBreve", "_002nCSMinima", "_003nCSSeminima", "_004nCSColcheia",
            "_005nCSSemicolcheia", "_006nCSFusa", "_007nCSSemifusa", "_008nCSQuartifusa",
            "_003#CSSeminima", "_003bCSSeminima", "_000wSSSus", "_000wSSBem", "_000wSSBeq",
            "_000cSS24", "_000cSS34", "_000cSS44", "_000lSSLigacao",
            "_001pSSSemiBreve", "_002pSSMinima", "_003pSSSeminima", "_004pSSColcheia",
            "_005pSSSemicolcheia", "_006pSSFusa", "_007pSSSemifusa", "_008pSSQuartifusa"}
        IconNames = IconCodeNames
        IconsCollection = New Microsoft.VisualBasic.Collection()
        ObjList = New List(Of Icon)
        For Each Nome As String In IconNames
            Dim Ícone As Icon = DirectCast(My.Resources.ResourceManager.GetObject(Nome), Icon)
            IconsCollection.Add(Ícone, Nome)
            ObjList.Add(Ícone)
        Next
        CharNumber = ObjList.Count
    End Sub

End Class
