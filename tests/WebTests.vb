Imports System.Net
Imports WindowsApplication1

''' <summary>
''' Requests go through the nginx server on port 18080, which http_proxy names. It answers for the
''' proxy list site and for the sites that the list names.
''' </summary>
<Collection("program")>
Public Class WebTests
    ' The addresses on the first site that stubs/web/proxylist.example/sites lists.
    Shared ReadOnly FirstSite As String() = {"127.0.0.1:18080", "127.10.109.1:8080", "127.0.0.9:3128", "127.0.0.2:18081", "127.0.0.1:18089", "127.0.0.3:8000", "127.0.0.4:8888"}

    Private Shared Function Rows(ByVal addresses As String()) As String()
        Return addresses.Select(Function(address, i) "......在线代理地址" & i + 1 & ".....................................:" & address).ToArray()
    End Function

    ''' <summary>
    ''' Copies a list box's items out as strings on the UI thread. It reads lstproxy unless another
    ''' list, such as lsttime, is named.
    ''' </summary>
    Private Shared Function Listed(ByVal program As RunningProgram, Optional ByVal list As String = "lstproxy") As String()
        Return program.Run(Function() program.Control(Of ListBox)(list).Items.Cast(Of String)().ToArray())
    End Function

    <Fact>
    Public Sub LoadShowsTheAdLink()
        Using program As New RunningProgram
            ' The web browser is expected to show while the lbladv label stays hidden. Both
            ' Visible values are read on the controls' owning thread.
            Assert.True(program.Run(Function() program.Control(Of WebBrowser)("WebBrowser1").Visible))
            Assert.False(program.Run(Function() program.Control(Of Label)("lbladv").Visible))
        End Using
    End Sub

    ' Clicks 搜索代理 with the program's requests sent through another proxy, then puts the system
    ' proxy back.
    Private Shared Function SearchThrough(ByVal program As RunningProgram, ByVal proxy As IWebProxy) As List(Of String)
        ' DefaultWebProxy is process-wide, and the program runs in this same process, so swapping
        ' it reroutes the program's requests. Finally puts it back even when Click times out, so
        ' later tests use the system proxy again.
        Dim systemProxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = proxy
        Try
            Return program.Click(program.Control(Of Button)("btnFindproxy"))
        Finally
            WebRequest.DefaultWebProxy = systemProxy
        End Try
    End Function

    <Fact>
    Public Sub SearchListsTheFirstSiteInTrialMode()
        Using program As New RunningProgram
            ' Nothing listens on port 18089.
            Assert.Equal({"搜索前请确保可上网 或 设置一个可用代理！"}, SearchThrough(program, New WebProxy("127.0.0.1", 18089)))

            ' Through the default proxy the search reaches the list site and shows one count box.
            ' It lists seven rows, one for each FirstSite entry, in that order.
            Assert.Equal({"共搜索到7条"}, program.Click(program.Control(Of Button)("btnFindproxy")))
            ' Exact rows: a '9' in the third octet is taken, and no row ends in a NUL.
            Assert.Equal(Rows(FirstSite), Listed(program))

            ' When only the list site is unreachable, the click shows the connection message and
            ' then a zero count, in that order.
            Assert.Equal({"搜索前请确保可上网 或 设置一个可用代理！搜索引擎连接不上", "共搜索到0条"}, SearchThrough(program, New SiteListDown()))
        End Using
    End Sub

    ' The web stand-in, but for the proxy list site, which it sends where nothing listens.
    Private Class SiteListDown
        Implements IWebProxy

        Public Property Credentials As ICredentials Implements IWebProxy.Credentials

        Public Function GetProxy(ByVal destination As Uri) As Uri Implements IWebProxy.GetProxy
            ' Only proxylist.example is sent to port 18089, where nothing listens. Every other
            ' host still goes through port 18080.
            Return New Uri(If(destination.Host = "proxylist.example", "http://127.0.0.1:18089", "http://127.0.0.1:18080"))
        End Function

        Public Function IsBypassed(ByVal host As Uri) As Boolean Implements IWebProxy.IsBypassed
            ' Nothing is bypassed, so every request goes through GetProxy.
            Return False
        End Function
    End Class

    <Fact>
    Public Sub SearchOfATypedSite()
        Using program As New RunningProgram
            Dim site As TextBox = program.Control(Of TextBox)("txtboxWebSite")
            ' A typed site is searched in place of the listed ones. Its page gives two rows, and
            ' the click opens no message box.
            program.Run(Sub() site.Text = "http://site2.example/")
            Assert.Empty(program.Click(program.Control(Of Button)("btnFindproxy")))
            Assert.Equal(Rows({"127.0.0.2:18081", "127.0.0.5:3128"}), Listed(program))

            program.Run(Sub() site.Text = "http://nowhere.example/")
            ' A host that cannot be reached gives the timeout or wrong-address message.
            Assert.Equal({"搜索超时 或 请输入正确地址！"}, program.Click(program.Control(Of Button)("btnFindproxy")))
        End Using
    End Sub

    ' 测试代理's click returns at once: buttonTest, posted after it, brings the message later.
    Private Shared Function TestProxies(ByVal program As RunningProgram) As String
        ' Press is used rather than Click because the handler returns before the message appears,
        ' so Answer waits for the box on its own. WaitFor then polls until the button reads 测试代理
        ' again, so the next call starts from an idle button.
        Dim test As Button = program.Control(Of Button)("btnproxytest")
        program.Press(test)
        Dim message As String = program.Answer()
        RunningProgram.WaitFor(Function() program.Run(Function() test.Text = "测试代理"))
        Return message
    End Function

    <Fact>
    Public Sub TestProxiesTimesEachRow()
        Using program As New RunningProgram
            ' With an empty list the test refuses at once. After a search the rows exist, but none
            ' is selected and chkSelect is off, which gives the second refusal.
            Assert.Equal("没有可测试的代理", TestProxies(program))
            program.Click(program.Control(Of Button)("btnFindproxy"))
            Assert.Equal("请选择一个代理测试", TestProxies(program))

            program.Run(Sub() program.Control(Of CheckBox)("chkSelect").Checked = True)
            Assert.Equal("可用代理3个", TestProxies(program))
            Dim times As String() = Listed(program, "lsttime")
            For i As Integer = 0 To FirstSite.Length - 1
                Assert.Matches(If({0, 1, 3}.Contains(i), "^\d+ms$", "^超时$"), times(i))
            Next

            program.Run(Sub() program.Control(Of ListBox)("lstproxy").SelectedIndex = 1)
            Assert.Equal("可用", TestProxies(program))
            program.Run(Sub() program.Control(Of ListBox)("lstproxy").SelectedIndex = 2)
            Assert.Equal("无效代理", TestProxies(program))

            ' 停止测试, then 搜索代理, both clicked while the first proxy is tested: the search runs
            ' within the test and clears its lists.
            Dim test As Button = program.Control(Of Button)("btnproxytest")
            Dim find As Button = program.Control(Of Button)("btnFindproxy")
            ' All three clicks start on the UI thread. The first one starts testing, and
            ' BeginInvoke posts the stop and the search so that they run after it returns, while
            ' the first proxy is still under test.
            program.Run(Sub()
                            program.Control(Of CheckBox)("chkSelect").Checked = True
                            test.PerformClick()
                            test.BeginInvoke(New MethodInvoker(Sub()
                                                                  test.PerformClick()
                                                                  find.PerformClick()
                                                              End Sub))
                        End Sub)
            ' The search count comes first, then the test's verdict of no usable proxy, since the
            ' search has emptied the lists the test was working through.
            Assert.Equal("共搜索到7条", program.Answer())
            Assert.Equal("无可用代理", program.Answer())
            ' Waits until the button label has returned to 测试代理, so the test run is over before
            ' Dispose closes the form.
            RunningProgram.WaitFor(Function() program.Run(Function() test.Text = "测试代理"))
        End Using
    End Sub

    ''' <summary>
    ''' Types the address and port on the UI thread, then clicks. The outcome is read from lblNote,
    ''' while Click answers any message boxes that open.
    ''' </summary>
    Private Shared Function ManualTest(ByVal program As RunningProgram, ByVal ip As String, ByVal port As String) As String
        program.Run(Sub()
                        program.Control(Of TextBox)("txtboxIP").Text = ip
                        program.Control(Of TextBox)("txtboxPort").Text = port
                    End Sub)
        program.Click(program.Control(Of Button)("btnManualProxyTest"))
        Return program.Run(Function() program.Control(Of Label)("lblNote").Text)
    End Function

    <Fact>
    Public Sub ManualProxyTestTimesTheTypedProxy()
        Using program As New RunningProgram
            Assert.Equal("IP地址不能为空", ManualTest(program, "", "8080"))
            Assert.Equal("端口不能为空", ManualTest(program, "127.10.109.1", ""))
            Assert.Matches("^\d+ms$", ManualTest(program, "127.10.109.1", "8080"))
            Assert.Equal("超时", ManualTest(program, "127.0.0.1", "18089"))
        End Using
    End Sub
End Class
