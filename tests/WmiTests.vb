Imports System.IO
Imports WindowsApplication1

''' <summary>
''' These tests reach the System.Management module in stubs/. Its GetInstances reads this machine's
''' network interfaces and /sys/block, and its StdRegProv writes into the Mono registry.
''' </summary>
<Collection("program")>
Public Class WmiTests

    ' Opens the register dialog from 注册软件, works in it and closes it.
    Private Shared Sub InRegisterDialog(ByVal program As RunningProgram, ByVal work As Action(Of register))
        ' Press returns at once because Button7's click handler does not return while the register
        ' dialog is open. Shown waits until the dialog's Load has run.
        Dim opened As IAsyncResult = program.Press(program.Control(Of Button)("Button7"))
        Dim dialog As register = RunningProgram.Shown(Of register)()
        work(dialog)
        ' The dialog is closed on the UI thread. After that, the handler that opened it returns
        ' and opened completes.
        program.Run(Sub() dialog.Close())
        RunningProgram.WaitFor(Function() opened.IsCompleted)
    End Sub

    <Fact>
    Public Sub RegisterDialogShowsTheMachineCode()
        Using program As New RunningProgram
            Dim code As String = Nothing
            InRegisterDialog(program, Sub(dialog) code = program.Run(Function() program.Control(Of TextBox)("txtboxMachineCode", dialog).Text))

            ' The expected MACs come from interfaces whose operstate is up. ManagementClass gives
            ' the address as upper-case hex joined by colons, so the lower-case sysfs address is
            ' upper-cased before the compare.
            Dim macs = Directory.GetDirectories("/sys/class/net").
                Where(Function(nic) File.ReadAllText(Path.Combine(nic, "operstate")).Trim() = "up").
                Select(Function(nic) File.ReadAllText(Path.Combine(nic, "address")).Trim().ToUpperInvariant())
            Assert.Contains(macs, Function(mac) code.StartsWith(mac))
            Assert.Contains("PUSN", code)
        End Using
    End Sub

    <Fact>
    Public Sub RegisterRefusesAnEmptyOrWrongKey()
        Using program As New RunningProgram
            InRegisterDialog(program, Sub(dialog)
                                          Dim register As Button = program.Control(Of Button)("btnregister", dialog)
                                          ' An empty box and a string of forty 7s draw the same
                                          ' refusal. Afterwards no ProxyLicense value exists under
                                          ' Software\Findproxy.
                                          Assert.Equal({"注册码不正确"}, program.Click(register))
                                          program.Run(Sub() program.Control(Of TextBox)("txtboxlicense", dialog).Text = New String("7"c, 40))
                                          Assert.Equal({"注册码不正确"}, program.Click(register))
                                      End Sub)
            Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Findproxy").GetValue("ProxyLicense"))
        End Using
    End Sub

    <Fact>
    Public Sub UseProxySetsTheSystemProxy()
        Using program As New RunningProgram
            Dim use As Button = program.Control(Of Button)("btnUseProxy")
            Dim rows As ListBox = program.Control(Of ListBox)("lstproxy")
            program.Click(program.Control(Of Button)("btnFindproxy"))
            ' With no row selected, the click is refused. Index 6 is the seventh row, so it lies
            ' beyond the six rows allowed in trial mode.
            Assert.Equal({"必须选择一个代理"}, program.Click(use))
            program.Run(Sub() rows.SelectedIndex = 6)
            Assert.Equal({"试用版!、只能使用第6个以内的代理"}, program.Click(use))

            Dim settings As RegistryKey = RunningProgram.InternetSettings()
            settings.SetValue("ProxyEnable", 0, RegistryValueKind.DWord)
            ' AutoConfigURL is set first so the test can see that using a proxy removes it while
            ' it enables the server of row 0.
            settings.SetValue("AutoConfigURL", "http://proxylist.example/proxy.pac")
            program.Run(Sub() rows.SelectedIndex = 0)
            Assert.Equal({"已使用代理......在线代理地址1....................................."}, program.Click(use))
            Assert.Equal(1, settings.GetValue("ProxyEnable"))
            Assert.Equal("127.0.0.1:18080", settings.GetValue("ProxyServer"))
            Assert.Null(settings.GetValue("AutoConfigURL"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelProxyTurnsTheSystemProxyOff()
        Using program As New RunningProgram
            Dim settings As RegistryKey = RunningProgram.InternetSettings()
            settings.SetValue("ProxyEnable", 1, RegistryValueKind.DWord)
            Dim use As Button = program.Control(Of Button)("btnUseProxy")
            ' A mouse move sets the button label from ProxyEnable: 1 gives 取消代理, and a missing
            ' value gives 使用代理. In cancel mode a click opens no box and writes 0.
            program.MouseMove(use)
            Assert.Equal("取消代理", program.Run(Function() use.Text))
            Assert.Empty(program.Click(use))
            Assert.Equal(0, settings.GetValue("ProxyEnable"))

            settings.DeleteValue("ProxyEnable")
            program.MouseMove(use)
            Assert.Equal("使用代理", program.Run(Function() use.Text))
        End Using
    End Sub
End Class
