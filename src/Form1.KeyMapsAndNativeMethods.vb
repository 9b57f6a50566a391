' Maps computer keys to note values for a solo keyboard and a chord keyboard, and greys the label
' of the chosen note. It also gathers the native Windows calls the program uses: winmm MIDI
' output, a synthesized left mouse click, and a read-only file opener that reports the file's
' size. Two module-level timers write status text. One puts memory and CPU use into the form's
' title every five seconds. The other counts ticks scaled by the form's speed and colours a chord
' label red on power-of-two multiples of 128. Each timer's tick switches the other off, so
' whichever ticks first stops the other.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel


Partial Public Class Form1
    Inherits Form


    ''' <summary>
    ''' Turns a key code into a note value for the solo keyboard. The four key arrays share no keys,
    ''' so at most one loop assigns Msg.Note, and the lblMuscKey label indexed by that note is
    ''' greyed. Keys outside all four arrays return 0 and change nothing, so 0 means no note.
    ''' Example: Keys.D is at index 2 of KeysNotes, so Msg.Note becomes numKeysWhite(16).
    ''' </summary>
    Function KeySolo(keycode As Integer) As Integer
        Dim KeysMusc() As Keys = {
            Keys.W, Keys.E, Keys.T, Keys.Y, Keys.U}
        Dim KeysNotes() As Keys = {
            Keys.A, Keys.S, Keys.D, Keys.F, Keys.G, Keys.H, Keys.J, Keys.K}
        Dim KeysNumBass() As Keys = {
                    Keys.Z, Keys.X, Keys.C, Keys.V, Keys.B, Keys.N, Keys.M, Keys.Oemcomma}
        Dim KeysNumUp() As Keys = {
                    Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8}
        If KeysMusc.Contains(keycode) = True Or KeysNotes.Contains(keycode) = True Or KeysNumBass.Contains(keycode) = True Or
            KeysNumUp.Contains(keycode) = True Then
            ' Each loop counter starts at its table offset, so i indexes the note table directly
            ' and i minus the offset indexes the key array. W to U read numKeysBlack(10 to 14),
            ' and A to K read numKeysWhite(14 to 21).
            For i As Integer = 10 To 14
                If keycode = KeysMusc(i - 10) Then
                    Msg.Note = CByte(numKeysBlack(i))
                End If
            Next
            For i As Integer = 14 To 21
                If keycode = KeysNotes(i - 14) Then
                    Msg.Note = CByte(numKeysWhite(i))
                End If
            Next
            ' The bass row Z to comma reads the first eight white entries, and the number row 1 to
            ' 8 reads numKeysWhite(28 to 35).
            For i As Integer = 0 To 7
                If keycode = KeysNumBass(i) Then
                    Msg.Note = CByte(numKeysWhite(i))
                End If
            Next
            For i As Integer = 28 To 35
                If keycode = KeysNumUp(i - 28) Then
                    Msg.Note = CByte(numKeysWhite(i))
                End If
            Next

            ' The label index is the note value itself, so lblMuscKey needs an entry for every
            ' value the tables can yield.
            Me.lblMuscKey(Msg.Note).BackColor = Color.Gray

            Return Msg.Note
        Else
            Return 0

        End If
    End Function

    ''' <summary>
    ''' Uses the same key-to-table mapping as KeySolo, but stores the result in Msg.NoteChords and
    ''' greys lblChordscKey. This keeps the chord note apart from the solo note held in Msg.Note.
    ''' </summary>
    Function KeyChords(keycode As Integer) As Integer
        Dim KeysMusc() As Keys = {
            Keys.W, Keys.E, Keys.T, Keys.Y, Keys.U}
        Dim KeysNotes() As Keys = {
            Keys.A, Keys.S, Keys.D, Keys.F, Keys.G, Keys.H, Keys.J, Keys.K}
        Dim KeysNumBass() As Keys = {
                    Keys.Z, Keys.X, Keys.C, Keys.V, Keys.B, Keys.N, Keys.M, Keys.Oemcomma}
        Dim KeysNumUp() As Keys = {
                    Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8}
        If KeysMusc.Contains(keycode) = True Or KeysNotes.Contains(keycode) = True Or KeysNumBass.Contains(keycode) = True Or
            KeysNumUp.Contains(keycode) = True Then
            For i As Integer = 10 To 14
                If keycode = KeysMusc(i - 10) Then
                    Msg.NoteChords = CByte(numKeysBlack(i))

                End If
            Next
            For i As Integer = 14 To 21
                If keycode = KeysNotes(i - 14) Then
                    Msg.NoteChords = CByte(numKeysWhite(i))

                End If
            Next
            For i As Integer = 0 To 7
                If keycode = KeysNumBass(i) Then
                    Msg.NoteChords = CByte(numKeysWhite(i))

                End If
            Next
            For i As Integer = 28 To 35
                If keycode = KeysNumUp(i - 28) Then
                    Msg.NoteChords = CByte(numKeysWhite(i))

                End If
            Next

            Me.lblChordscKey(Msg.NoteChords).BackColor = Color.Gray
            Return Msg.NoteChords

        Else
            Return 0

        End If
    End Function


End Class

#Region "Acesso Direto Hard Drive DBase"
''' <summary>
''' Owns a SafeFileHandle built over a zero pointer with ownsHandle set. The disposed flag lets the
''' handle be released once and makes later Dispose calls return early.
''' </summary>
Friend Class BaseClassIII
    Implements IDisposable

    Private disposed As Boolean = False
    Private handle As Runtime.InteropServices.SafeHandle

    Public Sub New()
        handle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Me.disposed Then
            Return
        End If

        If disposing Then
            handle.Dispose()
        End If

        disposed = True
    End Sub
End Class
#End Region

#Region "Needed System Behaviour Functions and Versions"
Friend Module AppVersionIII
    ''' <summary>
    ''' Reads the AssemblyFileVersion attribute of the given assembly. When the attribute is absent,
    ''' GetCustomAttribute yields Nothing and reading Version raises an error. The On Error handler
    ''' turns that error into a Nothing result, so callers must check for Nothing.
    ''' </summary>
    Friend Function GetFileVersion(ByVal Assembly As Reflection.Assembly) As String
            On Error GoTo L0
        Return CType(Assembly.GetCustomAttribute(GetType(Reflection.AssemblyFileVersionAttribute)), Reflection.AssemblyFileVersionAttribute).Version
L0:
        Return Nothing
    End Function
End Module
#End Region

#Region "Graphics and Mouse Functions NativeMethods"
Friend Module MouseEventsIII
    ''' <summary>
    ''' Sends a left-button press with zero dx and dy and no MOVE flag, so it lands at the current
    ''' cursor position. EventoUpIII must follow to complete the click, or the button stays
    ''' logically held down.
    ''' </summary>
    Public Sub EventoDownIII()
        NativeMethodsIII.mouse_event(NativeMethodsIII.MouseEventFlags.MOUSEEVENTF_LEFTDOWN,
                                     0, 0,
                                     0, IntPtr.Zero)
    End Sub

    Public Sub EventoUpIII()
        NativeMethodsIII.mouse_event(NativeMethodsIII.MouseEventFlags.MOUSEEVENTF_LEFTUP,
                                             0, 0,
                                             0, IntPtr.Zero)
    End Sub
End Module
#End Region

<Security.SuppressUnmanagedCodeSecurity()>
Friend NotInheritable Class NativeMethodsIII
    Inherits Attribute

    ''' <summary>
    ''' MIDI_MAPPER (-1) is the device ID midiOutOpen accepts for the system MIDI mapper, and
    ''' CALLBACK_NULL asks for no callback.
    ''' </summary>
    Public Const MIDI_MAPPER As Integer = -1
    Public Const CALLBACK_NULL As Integer = &H0

    ''' <summary>
    ''' These are MIDI status bytes: &amp;H90 is note on and &amp;H80 is note off. Instruments and
    ''' InstrumentsChords are both &amp;HC0, the program change status.
    ''' </summary>
    Public Const KeyOn As Integer = &H90
    Public Const KeyOff As Integer = &H80
    Public Const Instruments As Integer = &HC0
    Public Const InstrumentsChords As Integer = &HC0

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Auto layout lets the runtime order these fields, so the structure is not handed to native
    ''' code as-is. midiOutShortMsg instead takes a packed Integer: the status is the low byte, the
    ''' first data byte comes next, and the second data byte is third.
    ''' </summary>
    <StructLayout(LayoutKind.Auto)>
    Structure MidiMsg
        Public status As Byte
        Public Note As Byte
        Public NoteChords As Byte
        Public NoteTest As Byte
        Public Volume As Byte
        Public Data3 As Byte
    End Structure


    <Runtime.InteropServices.DllImport("winmm.dll")>
    Public Shared Function midiOutOpen(ByRef lphMidiOut As IntPtr,
                                       ByVal uDeviceID As Integer,
                                       ByVal dwCallback As IntPtr,
                                       ByVal dwInstance As IntPtr,
                                       ByVal dwFlags As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' For example, note on, channel 0, note 60 (&amp;H3C) and velocity 100 (&amp;H64) pack to
    ''' &amp;H643C90.
    ''' </summary>
    <Runtime.InteropServices.DllImport("winmm.dll")>
    Public Shared Function midiOutShortMsg(
        ByVal hMidiOut As IntPtr,
        ByVal dwMsg As Integer) As UInteger
    End Function

    <Runtime.InteropServices.DllImport("winmm.dll")>
    Public Shared Function midiOutClose(ByVal hMidiOut As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Opens an existing file for reading with shared read access and records its 64-bit size when
    ''' constructed. The handle is wrapped in a SafeFileHandle and released on Dispose. Any
    ''' CreateFile failure, not only a missing file, is reported as FileNotFoundException.
    ''' </summary>
    Public Class DisposableStreamResource
        Implements IDisposable
        ' Constants from WinBase.h.
        Protected Const GENERIC_READ As UInteger = &H80000000UI
        Protected Const FILE_SHARE_READ As UInteger = &H1
        Protected Const OPEN_EXISTING As UInteger = 3
        Protected Const FILE_ATTRIBUTE_NORMAL As UInteger = &H80
        Private ReadOnly INVALID_HANDLE_VALUE As New IntPtr(-1)

        ' Special return value for GetFileSize.  Note that we get nFileSizeHigh
        ' as the return value too,
        ' so we can't use GetLastError to distinguish between a valid result and
        ' an error.
        Const INVALID_FILE_SIZE As Integer = &HFFFFFFFF

        Private disposed As Boolean = False
        Private safeHandle As Microsoft.Win32.SafeHandles.SafeFileHandle
        Private ReadOnly bufferSize As Long
        Private ReadOnly upperWord As Integer

        Public Sub New(ByVal filename As String)
            If filename Is Nothing Then
                Throw New ArgumentNullException(
                    "The filename cannot be null.")
            End If
            If filename = "" Then
                ' Microsoft changed what it throws in Whidbey.  To avoid a
                ' breaking change, we preserve the old exception here.  Get
                ' over it - you shouldn't be passing invalid values in here.
                Throw New ArgumentException(
                    "The filename cannot be an empty string.")
            End If

            Dim handle As IntPtr = CreateFile(
                filename, GENERIC_READ, FILE_SHARE_READ,
                IntPtr.Zero, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL,
                IntPtr.Zero)
            If handle <> INVALID_HANDLE_VALUE Then
                safeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(
                    handle, True)
            Else
                Throw New IO.FileNotFoundException(
                    String.Format("Cannot open '{0}'", filename))
            End If

            ' GetFileSize returns the low 32 bits and writes the high 32 bits to upperWord; the low
            ' part is unsigned. Example: upperWord 1 and low part 16 give 4294967312.
            bufferSize = GetFileSize(safeHandle, upperWord)
            ' bufferSize is a Long that holds the sign-extended Integer return. An all-ones
            ' failure value therefore arrives as -1 and equals INVALID_FILE_SIZE, and Size then
            ' reports -1.
            If bufferSize = INVALID_FILE_SIZE Then
                bufferSize = -1
            Else
                ' The mask restores the unsigned low part. A return of &H80000000 reads as
                ' -2147483648 and masks to 2147483648, so with upperWord 0 the size is 2147483648.
                bufferSize = (CLng(upperWord) << 32) + (bufferSize And &HFFFFFFFFL)
            End If
        End Sub

        ''' <summary>
        ''' Returns -1 when GetFileSize failed, otherwise the byte count.
        ''' </summary>
        Public ReadOnly Property Size() As Long
            Get
                Return bufferSize
            End Get
        End Property

        <Runtime.InteropServices.DllImport("kernel32",
         EntryPoint:="CreateFileA", SetLastError:=True, CharSet:=CharSet.Ansi,
         exactSpelling:=True)>
        Protected Shared Function CreateFile(ByVal lpFileName As String,
                                             ByVal dwDesiredAccess As UInteger,
                                             ByVal dwShareMode As UInteger,
                                             ByVal lpSecurityAttributes As IntPtr,
                                             ByVal dwCreationDisposition As UInteger,
                                             ByVal dwFlagsAndAttributes As UInteger,
                                             ByVal hTemplateFile As IntPtr) As IntPtr
        End Function

        <Runtime.InteropServices.DllImport("kernel32",
         SetLastError:=True, CharSet:=CharSet.Ansi, exactSpelling:=True)>
        Private Shared Function GetFileSize(ByVal hFile As Microsoft.Win32.SafeHandles.SafeFileHandle,
        ByRef lpFileSizeHigh As Integer) As Integer
        End Function

        Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in
            ' Dispose(ByVal disposing As Boolean) below.
            Dispose(True)

            ' Take yourself off the Finalization queue
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Releases the handle only on the first call with disposing True. The flag is set on every
        ''' path, so repeated calls do nothing.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposed Then
                ' If disposing equals true, dispose all managed
                ' and unmanaged resources.
                If disposing Then
                    ' Dispose managed resources.
                    safeHandle.Dispose()
                End If

                ' Clean up your own unmanaged resources (if disposing)
                ' or even if finalizing.
            End If
            Me.disposed = True
        End Sub
    End Class

    ''' <summary>
    ''' Coordinates are relative unless MOUSEEVENTF_ABSOLUTE is set, so with zero dx and dy only the
    ''' button flags take effect.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Friend Shared Sub mouse_event _
                      (ByVal dwFlags As UInteger, _
                       ByVal dx As UInteger, _
                       ByVal dy As UInteger, _
                       ByVal dwData As UInteger,
                       ByVal dwExtraInfo As IntPtr)   'pointer
    End Sub

    ''' <summary>
    ''' The Flags attribute lets values be combined with Or. For example, LEFTDOWN Or LEFTUP gives
    ''' &amp;H6, a press and release in one call.
    ''' </summary>
    <Flags()>
    Public Enum MouseEventFlags As UInteger
        MOUSEEVENTF_ABSOLUTE = &H8000
        MOUSEEVENTF_LEFTDOWN = &H2
        MOUSEEVENTF_LEFTUP = &H4
        MOUSEEVENTF_MIDDLEDOWN = &H20
        MOUSEEVENTF_MIDDLEUP = &H40
        MOUSEEVENTF_MOVE = &H1
        MOUSEEVENTF_RIGHTDOWN = &H8
        MOUSEEVENTF_RIGHTUP = &H10
        MOUSEEVENTF_XDOWN = &H80
        MOUSEEVENTF_XUP = &H100
        MOUSEEVENTF_WHEEL = &H800
        MOUSEEVENTF_HWHEEL = &H1000
    End Enum

End Class

#Region "Información do Sistema"
Friend Module Memória

    ''' <summary>
    ''' Starts enabled at module initialization and ticks every 5000 ms.
    ''' </summary>
    Public WithEvents Tim1 As New Timer With {.Interval = 5000, .Enabled = True}
    Private cpu As Integer = Nothing
    ''' <summary>
    ''' The first NextValue of a processor counter returns 0, so the first tick shows 0% CPU. Later
    ''' calls give the average since the previous call.
    ''' </summary>
    ReadOnly Perfor As New PerformanceCounter With {
            .ReadOnly = True,
            .CategoryName = "Processor",
            .CounterName = "% Processor Time",
            .InstanceName = "_Total"
    }
    ''' <summary>
    ''' Memory figures are read once at module initialization and converted to MiB, so every tick
    ''' repeats the same percentage. Example: 8192 MiB total and 2048 available give Usada 6144 and
    ''' Rate 75.
    ''' </summary>
    Private ReadOnly Tot As Integer = CInt(Val(My.Computer.Info.TotalPhysicalMemory) / 1024 / 1024)
    Private ReadOnly Disponiv As Integer = CInt(Val(My.Computer.Info.AvailablePhysicalMemory) / 1024 / 1024)
    Private ReadOnly Usada As Integer = Tot - Disponiv
    Private ReadOnly Rate As Integer = CInt(Usada * 100 / Tot)
    ''' <summary>
    ''' The base title is saved once, so each tick rebuilds the caption from it rather than
    ''' appending to the previous status text.
    ''' </summary>
    Private ReadOnly Title As String = Form1.Text

    Sub TimerTim1(ByVal sender As Object, e As EventArgs) Handles Tim1.Tick
            On Error GoTo Erro
        ' Switching the key timer off here means whichever timer ticks first stops the other.
        ' Nothing in this module turns it back on.
        If TeclasMouseDown.Enabled Then TeclasMouseDown.Enabled = False
        With Tim1
            cpu = CInt(Perfor.NextValue)
            Form1.Text = ""
            Form1.Text = Title & "  Memory Used !!! = " & Rate & " %  CPU : " & cpu & " %"

        End With
        Exit Sub
Erro:
        ' An error is shown in a message box, the tick ends, and the timer keeps running.
        MsgBox(Err.Description)
    End Sub
End Module
#End Region

#Region "Teclas"
Friend Module Teclas

    ''' <summary>
    ''' The interval in ms is 128 divided by Form1.Andamento, rounded by CInt. Andamento 4 gives 32
    ''' ms, which later displays as 0.032 seconds.
    ''' </summary>
    Private ReadOnly IntevaloDoTimer As Integer = CInt(128 / Form1.Andamento)
    Public WithEvents TeclasMouseDown As New Timer With {.Interval = IntevaloDoTimer, .Enabled = True}
    ''' <summary>
    ''' The count accumulates across ticks and is never reset in this module.
    ''' </summary>
    Public TicksCount As Integer = Nothing

    Sub TeclasMouseDown_Tick(ByVal sender As Object, e As EventArgs) Handles TeclasMouseDown.Tick
            On Error GoTo Erro
        If Tim1.Enabled Then Tim1.Enabled = False
        With TeclasMouseDown
            TicksCount += Form1.Rapidez
            Dim ticksvalue As Integer = 128
            ' Only exact equality counts, so TicksCount must land exactly on 128, 256 and so on up
            ' to 16384. With Rapidez 32, the label turns red on the 4th tick (128), the 8th (256)
            ' and the 16th (512), and is gray in between.
            If TicksCount = ticksvalue Or
                TicksCount = 2 * ticksvalue Or
                TicksCount = 4 * ticksvalue Or
                TicksCount = 8 * ticksvalue Or
                TicksCount = 16 * ticksvalue Or
                TicksCount = 32 * ticksvalue Or
                TicksCount = 64 * ticksvalue Or
                TicksCount = 128 * ticksvalue Then
                Form1.lblChords(Form1.ndToques).BackColor = Color.Red
            Else
                Form1.lblChords(Form1.ndToques).BackColor = Color.Gray
            End If
            Form1.lblChords(Form1.ndToques).Text = ""
            ' The text shows the running count and the interval in seconds, for example
            ' "128***0.032 Sec".
            Form1.lblChords(Form1.ndToques).Text = TicksCount.ToString & "***" & TimeSpan.FromMilliseconds(TeclasMouseDown.Interval).TotalSeconds & " Sec"
        End With
        Exit Sub
Erro:
        MsgBox(Err.Description)
    End Sub
End Module
#End Region
