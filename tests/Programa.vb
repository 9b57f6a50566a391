Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program, started once for all the tests as its own Main starts it, on a thread of its own
''' that runs its message loop. MIDI_LOG names the file where the MIDI stand-in writes.
''' </summary>
Public Module Programa

    Public ReadOnly MidiLog As String = IO.Path.GetTempFileName()
    Public ReadOnly Janela As Form1 = Iniciar()

    Private Function Iniciar() As Form1
        Environment.SetEnvironmentVariable("MIDI_LOG", MidiLog)
        Dim Fio As New Thread(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})) With {.IsBackground = True}
        Fio.SetApartmentState(ApartmentState.STA)
        Fio.Start()
        For Espera = 1 To 300
            Thread.Sleep(100)
            Dim Principal = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
            If Principal IsNot Nothing AndAlso Principal.Visible Then Return Principal
        Next
        Throw New TimeoutException("Form1 did not open")
    End Function

    ''' <summary>Runs the action on the program's thread; a modal box left open fails the test.</summary>
    Public Sub Na(Acção As Action)
        Dim Pedido = Janela.BeginInvoke(Acção)
        If Not Pedido.AsyncWaitHandle.WaitOne(20000) Then Throw New TimeoutException("the program's thread is blocked")
        Janela.EndInvoke(Pedido)
    End Sub

    ''' <summary>A field of the running Form1 (a WithEvents field is a property).</summary>
    Public Function Campo(Of T)(Nome As String) As T
        Const Membros = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim Variável = GetType(Form1).GetField(Nome, Membros)
        Return CType(If(Variável IsNot Nothing, Variável.GetValue(Janela), GetType(Form1).GetProperty(Nome, Membros).GetValue(Janela)), T)
    End Function
End Module
