Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program, started once for all the tests as its own Main starts it, on a thread of its own
''' that runs its message loop. MIDI_LOG names the file where the MIDI stand-in writes.
''' </summary>
Public Module Programa

    Const Membros = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
    Public ReadOnly MidiLog As String = IO.Path.GetTempFileName()
    Public ReadOnly Janela As Form1 = Iniciar()
    ''' <summary>Whether module Memória's title timer ran when the window opened.</summary>
    Public ReadOnly TítuloAoArrancar As Boolean = DoMódulo(Of Windows.Forms.Timer)("Memória", "Tim1").Enabled
    ''' <summary>The figure that the computer keyboard writes when the window opens.</summary>
    Public ReadOnly FiguraAoArrancar As Integer = Campo(Of Integer)("Indíce")
    ''' <summary>The colour of the placeholder art that every figure is drawn with.</summary>
    Public ReadOnly CorDasFiguras As Color = Color.FromArgb(&H1E, &H2A, &H5A)

    Private Function Iniciar() As Form1
        Environment.SetEnvironmentVariable("MIDI_LOG", MidiLog)
        Dim Fio As New Thread(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})) With {.IsBackground = True}
        Fio.SetApartmentState(ApartmentState.STA)
        Fio.Start()
        For Espera = 1 To 300
            Thread.Sleep(100)
            ' The Load is over when it has closed its progress form.
            Dim Principal = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
            If Principal IsNot Nothing AndAlso Principal.Visible AndAlso
               Membro(Of Form)(GetType(Form1), Principal, "frmProgressBar")?.IsDisposed Then Return Principal
        Next
        Throw New TimeoutException("Form1 did not open")
    End Function

    ''' <summary>Runs the action on the program's thread; a message box left open fails the test.</summary>
    Public Sub Na(Acção As Action)
        Esperar(Janela.BeginInvoke(Acção))
    End Sub

    Private Sub Esperar(Pedido As IAsyncResult)
        If Not Pedido.AsyncWaitHandle.WaitOne(20000) Then
            Throw New TimeoutException("the program's thread is blocked by a box: " & Responder(Nothing, DialogResult.Cancel))
        End If
        Janela.EndInvoke(Pedido)
    End Sub

    ''' <summary>Waits up to three seconds for the condition to hold.</summary>
    Public Sub Aguardar(Condição As Func(Of Boolean))
        For Espera = 1 To 60
            If Condição() Then Return
            Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>
    ''' Runs the action (if any) on the program's thread, answers the message box that it has open
    ''' and returns the box's text.
    ''' </summary>
    Public Function Responder(Acção As Action, Resposta As DialogResult) As String
        Dim Pedido = If(Acção Is Nothing, Nothing, Janela.BeginInvoke(Acção))
        For Espera = 1 To 100
            Thread.Sleep(50)
            Dim Procura = Janela.BeginInvoke(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F IsNot Janela))
            If Not Procura.AsyncWaitHandle.WaitOne(5000) Then Exit For
            Dim Caixa = CType(Janela.EndInvoke(Procura), Form)
            If Caixa IsNot Nothing Then
                Dim Texto = CStr(Caixa.GetType().GetField("msgbox_text", Membros).GetValue(Caixa))
                Janela.Invoke(Sub() Caixa.DialogResult = Resposta)
                If Pedido IsNot Nothing Then Esperar(Pedido)
                Return Texto
            End If
        Next
        Throw New TimeoutException("no message box")
    End Function

    ''' <summary>A field of the running Form1 (a WithEvents field is a property).</summary>
    Public Function Campo(Of T)(Nome As String) As T
        Return Membro(Of T)(GetType(Form1), Janela, Nome)
    End Function

    ''' <summary>A field of one of the program's modules.</summary>
    Public Function DoMódulo(Of T)(Módulo As String, Nome As String) As T
        Return Membro(Of T)(GetType(Form1).Assembly.GetType("RalviRex." & Módulo), Nothing, Nome)
    End Function

    Public Sub NoMódulo(Módulo As String, Nome As String, Valor As Object)
        GetType(Form1).Assembly.GetType("RalviRex." & Módulo).GetField(Nome, Membros).SetValue(Nothing, Valor)
    End Sub

    Public Sub NoCampo(Nome As String, Valor As Object)
        GetType(Form1).GetField(Nome, Membros).SetValue(Janela, Valor)
    End Sub

    Private Function Membro(Of T)(Tipo As Type, Dono As Object, Nome As String) As T
        Dim Variável = Tipo.GetField(Nome, Membros)
        Return CType(If(Variável IsNot Nothing, Variável.GetValue(Dono), Tipo.GetProperty(Nome, Membros).GetValue(Dono)), T)
    End Function

    ''' <summary>Raises an event of a control or timer through its On... method, as the control does.</summary>
    Public Sub Disparar(Alvo As Object, Evento As String, Optional Args As EventArgs = Nothing)
        Alvo.GetType().GetMethod("On" & Evento, Membros).Invoke(Alvo, {If(Args, EventArgs.Empty)})
    End Sub

    Public Function Clique() As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
    End Function

    Public Function Tecla(Código As Keys) As KeyEventArgs
        Return New KeyEventArgs(Código)
    End Function

    Public Sub LimparMidi()
        IO.File.WriteAllText(MidiLog, "")
    End Sub

    ''' <summary>The MIDI messages sent since LimparMidi, as the stand-in logs them.</summary>
    Public Function Midi() As String()
        Return IO.File.ReadAllLines(MidiLog)
    End Function

    ''' <summary>A note-on at velocity 100 or a note-off on channel 0, as logged.</summary>
    Public Function Liga(Nota As Integer) As String
        Return (&H640090 + Nota * &H100).ToString("X8")
    End Function

    Public Function Desliga(Nota As Integer) As String
        Return (&H80 + Nota * &H100).ToString("X8")
    End Function

    ''' <summary>The colour of the staff image at a point.</summary>
    Public Function NaPauta(X As Integer, Y As Integer) As Color
        Dim Pauta = DirectCast(Campo(Of PictureBox)("PautaPictureBox").BackgroundImage, Bitmap)
        Return Color.FromArgb(Pauta.GetPixel(X, Y).ToArgb())
    End Function
End Module
