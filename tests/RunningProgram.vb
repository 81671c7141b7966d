Imports System.Net.Sockets
Imports System.Reflection
Imports WindowsApplication1

' Runs the program as its start command does, its own Main on a UI thread of its own, and drives its
' window as a user would: a click, a selection, the message boxes it opens.
Public NotInheritable Class RunningProgram
    Implements IDisposable

    Public ReadOnly Form As checkproxy
    Private ReadOnly ui As New Thread(Sub()
                                          Try
                                              GetType(checkproxy).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
                                          Catch ex As TargetInvocationException ' the window then never shows
                                              Console.WriteLine(ex.InnerException)
                                          End Try
                                      End Sub) With {.IsBackground = True}

    Public Sub New()
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Form = Shown(Of checkproxy)()
    End Sub

    ' Waits for a form of the program to be shown, its Load event over: Mono's Form sets shown_raised
    ' then.
    Public Shared Function Shown(Of T As Form)() As T
        Dim raised As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return WaitFor(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) CBool(raised.GetValue(f))))
    End Function

    ' A control of the window, or of another form such as the register dialog, by its name.
    Public Function Control(Of T As Control)(ByVal name As String, Optional ByVal owner As Form = Nothing) As T
        Return CType(If(owner, Form).Controls(name), T)
    End Function

    Public Function Run(ByVal code As Func(Of Object)) As Object
        Return Form.Invoke(code)
    End Function

    Public Sub Run(ByVal code As Action)
        Form.Invoke(code)
    End Sub

    ' Moves the mouse over a control.
    Public Sub MouseMove(ByVal target As Control)
        Dim onMouseMove As MethodInfo = GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance)
        Run(Sub() onMouseMove.Invoke(target, {New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0)}))
    End Sub

    ' Clicks a button and returns at once, as a user does when the click opens a dialog.
    Public Function Press(ByVal button As Button) As IAsyncResult
        Return button.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
    End Function

    ' Clicks a button and answers each message box with OK until the click's handler returns; gives
    ' the texts of those boxes.
    Public Function Click(ByVal button As Button) As List(Of String)
        Dim handler As IAsyncResult = Press(button)
        Dim messages As New List(Of String)
        WaitFor(Function()
                    Dim box As Form = MessageBox()
                    If box IsNot Nothing Then messages.Add(Answer(box))
                    Return handler.IsCompleted
                End Function)
        Return messages
    End Function

    ' Waits for the next message box, answers it with OK and gives its text, which Mono's message
    ' box keeps in msgbox_text.
    Public Function Answer(Optional ByVal box As Form = Nothing) As String
        box = If(box, WaitFor(AddressOf MessageBox))
        Dim text As String = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
        box.Invoke(New MethodInvoker(AddressOf box.Close))
        WaitFor(Function() box.IsDisposed OrElse Not box.Visible)
        Return text
    End Function

    Private Function MessageBox() As Form
        Return Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible)
    End Function

    Public Shared Function WaitFor(Of T)(ByVal found As Func(Of T)) As T
        Dim deadline As DateTime = DateTime.Now.AddSeconds(30)
        Do
            Try
                Dim result As T = found()
                If result IsNot Nothing AndAlso Not result.Equals(False) Then Return result
            Catch ex As InvalidOperationException ' a form list changed while it was read
            End Try
            If DateTime.Now > deadline Then Throw New TimeoutException()
            Thread.Sleep(20)
        Loop
    End Function

    Public Shared Function InternetSettings() As RegistryKey
        Return Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Invoke(New MethodInvoker(AddressOf Form.Close))
        ui.Join()
    End Sub
End Class

' What the tests need from stubs/: the web stand-in, stopped by its pid, and the registry's default
' state. http_proxy points at the stand-in in the test command.
Public NotInheritable Class StandIns
    Implements IDisposable

    Private ReadOnly web As Process = Process.Start(New ProcessStartInfo("nginx", "-p ../../../../stubs/web -c nginx.conf -e stderr") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})

    Public Sub New()
        Global.InternetSettings.InternetSettings.Main()
        RunningProgram.WaitFor(Function() Listening())
    End Sub

    Private Shared Function Listening() As Boolean
        Try
            Using client As New TcpClient("127.0.0.1", 18080)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        web.Kill()
        web.WaitForExit()
    End Sub
End Class

<CollectionDefinition("program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of StandIns)
End Class
