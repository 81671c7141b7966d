Imports WindowsApplication1

''' <summary>
''' All tests in the "program" collection share one StandIns fixture. That fixture runs the nginx
''' server on port 18080 and makes sure the Internet Settings key holds ProxyEnable. Each test
''' starts its own RunningProgram, and its Dispose closes the window and joins the UI thread.
''' </summary>
<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub StartOpensTheWindowInTrialMode()
        Using program As New RunningProgram
            ' The title is read through Run so that the Text getter runs on the program's own UI
            ' thread, which owns the form.
            Assert.Equal("hy试用版-搜索结果很少,只能使用前6个代理", program.Run(Function() program.Form.Text))
        End Using
    End Sub

    <Fact>
    Public Sub SaveStoresTheProxySettings()
        Using program As New RunningProgram
            Dim settings As RegistryKey = RunningProgram.InternetSettings()
            ' With ProxyEnable 0 and no server in play, a save stores empty strings for both
            ' ProxyServerValue and ProxyPacValue under Software\Findproxy.
            settings.SetValue("ProxyEnable", 0, RegistryValueKind.DWord)
            program.Click(program.Control(Of Button)("btnsave"))
            Dim saved As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Findproxy")
            Assert.Equal("", saved.GetValue("ProxyServerValue"))
            Assert.Equal("", saved.GetValue("ProxyPacValue"))

            ' Turning the proxy on with a server makes the next save overwrite ProxyServerValue.
            ' The same saved key handle then reads the new value.
            settings.SetValue("ProxyEnable", 1, RegistryValueKind.DWord)
            settings.SetValue("ProxyServer", "127.0.0.1:18080")
            program.Click(program.Control(Of Button)("btnsave"))
            Assert.Equal("127.0.0.1:18080", saved.GetValue("ProxyServerValue"))
        End Using
    End Sub

    <Fact>
    Public Sub RestorePutsBackTheSavedSettings()
        Using program As New RunningProgram
            Dim settings As RegistryKey = RunningProgram.InternetSettings()
            settings.SetValue("ProxyEnable", 1, RegistryValueKind.DWord)
            settings.SetValue("ProxyServer", "127.0.0.1:18080")
            program.Click(program.Control(Of Button)("btnsave"))
            ' After the save, the live values are changed to different ones, so the restore has to
            ' bring back the saved pair rather than leave these in place.
            settings.SetValue("ProxyEnable", 0, RegistryValueKind.DWord)
            settings.SetValue("ProxyServer", "127.0.0.2:18081")

            program.Click(program.Control(Of Button)("btnrestore"))
            Assert.Equal(1, settings.GetValue("ProxyEnable"))
            Assert.Equal("127.0.0.1:18080", settings.GetValue("ProxyServer"))
            Dim saved As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Findproxy")
            ' Restore also removes both stored values, so they read as Nothing afterwards.
            Assert.Null(saved.GetValue("ProxyServerValue"))
            Assert.Null(saved.GetValue("ProxyPacValue"))
        End Using
    End Sub
End Class
