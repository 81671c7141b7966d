' Finds HTTP proxies by downloading pages and scanning their text for "address:port" patterns,
' times each proxy with a GET to baidu.com, and writes the chosen one into the current user's
' Internet Settings registry key. Search results go into lstproxy as "label:ip:port" rows, and
' lsttime holds each timing at the same row index, so the two lists must keep the same length and
' order. The shared BypassProxy flag is set during the connectivity check in btnFindproxy_Click
' and decides whether later downloads skip the system proxy. The window title doubles as licence
' state: checkproxy_Load sets the registered or trial text, and the search and use handlers
' compare against that exact trial string. Separate buttons save the original proxy settings to
' Software\Findproxy and restore them.
Imports Microsoft.Win32
Imports System.Threading
Imports System.Management
Imports System.Net

Public Class checkproxy

    '*******************************
    Public Shared BypassProxy As Boolean = False
    ''' <summary>
    ''' Times one GET through the given proxy and returns the elapsed time as text such as "124ms",
    ''' or "超时" for any failure, including the timeout. RequestTime becomes WebRequest.Timeout in
    ''' milliseconds, so the callers' 250 and 200 allow a quarter or a fifth of a second. The clock
    ''' starts before the request object is built, so the figure includes setup time.
    ''' </summary>
    Public Function TestWeb(ByVal url As String, ByVal ipaddress As String, ByVal ipport As Integer, ByVal RequestTime As Single)

        Dim timestart As DateTime = DateTime.Now
        Try


            Dim timeend As DateTime
            Dim wbr As System.Net.WebRequest

            wbr = System.Net.WebRequest.Create(url)
            wbr.Method = "GET"

            Dim myProxy As New System.Net.WebProxy(ipaddress, ipport)
            wbr.Timeout = RequestTime
            wbr.Proxy = myProxy
            Dim wrp As System.Net.WebResponse = wbr.GetResponse
            timeend = DateTime.Now
            ' TotalMilliseconds is a Double; assigning it to Integer rounds, so 123.6 ms reports
            ' as "124ms".
            Dim ms As Integer = (timeend - timestart).TotalMilliseconds
            wrp.Close()
            Return ms & "ms"
        Catch ex As Exception
            Return "超时"
        End Try
    End Function

    ''' <summary>
    ''' Same timing as TestWeb but through the system default proxy or none; btnFindproxy_Click only
    ''' compares the result with "超时" and ignores the figure.
    ''' </summary>
    Public Function TestWebini(ByVal url As String,  ByVal RequestTime As Single)

        Dim timestart As DateTime = DateTime.Now
        Dim wbr As System.Net.WebRequest

        wbr = System.Net.WebRequest.Create(url)
        wbr.Method = "GET" 

        wbr.Timeout = RequestTime
' With BypassProxy set, the request goes direct. Otherwise it keeps the system default proxy and sends
' the logged-on user's credentials to it.
if BypassProxy then
wbr.Proxy =nothing    '清除代理
else


    wbr.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
end if

        ' Only GetResponse and what follows are guarded; errors while building the request or
        ' setting its proxy above propagate to the caller.
        Try
            Dim wrp As System.Net.WebResponse = wbr.GetResponse
            Dim timeend As DateTime = DateTime.Now
            Dim ms As Integer = (timeend - timestart).TotalMilliseconds
            wrp.Close()
            Return ms & "ms"
        Catch ex As Exception
            Return "超时"
        End Try
    End Function


    ''' <summary>
    ''' Late-bound: box may be any object with an Items collection; the callers pass ListBoxes.
    ''' </summary>
    Sub Clearlistbox(ByVal box) '清空listbox
        box.items.clear()
    End Sub

    ''' <summary>
    ''' Appends one blank row per row of lstproxy, whatever box is, giving lsttime a slot for each
    ''' proxy; existing rows are kept, so a caller needing equal counts clears box first, as
    ''' buttonTest's full run does.
    ''' </summary>
    Sub Inilistbox(ByVal box) '初始化listbox
        Dim i As Integer
        For i = 0 To (lstproxy.Items.Count - 1)
            box.Items.Add("")
        Next
    End Sub

    '******************************************************************
    Public Sub SetIEProxy(ByVal ProxyEnable, ByVal ProxyIP) '使用代理'
        ' Writes ProxyEnable as a DWORD and ProxyServer as an "ip:port" string under the current
        ' user's Internet Settings through WMI's StdRegProv, late-bound via GetObject, then
        ' removes AutoConfigURL. Every failure is swallowed, so the caller gets no sign whether
        ' the settings were written.
        Try
            ' Registry handle value for HKEY_CURRENT_USER, in the form StdRegProv's methods take.
            Const HKEY_CURRENT_USER = &H80000001
            Dim strComput, objWMIService, strValueName, strvalue, strkeypath
            strComput = "."

            objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}\\" & strComput & "\root\default:StdRegProv")

            strkeypath = "Software\Microsoft\Windows\CurrentVersion\Internet Settings\"
            strValueName = "ProxyEnable"
            strvalue = ProxyEnable
            objWMIService.SetDWORDValue(HKEY_CURRENT_USER, strkeypath, strValueName, strvalue)
            strValueName = "ProxyServer"
            strvalue = ProxyIP
            objWMIService.SetStringValue(HKEY_CURRENT_USER, strkeypath, strValueName, strvalue)

            ''''''''''''''''''''''''''''''''''''''代理专用设置

            Dim currentUser As RegistryKey
            Dim internetSettings As RegistryKey

            currentUser = Registry.CurrentUser
            internetSettings = currentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
            ' When AutoConfigURL is absent GetValue returns Nothing and ToString throws, so the
            ' Catch ends the method; reaching the If means the value exists, and deleting it
            ' leaves only the ProxyEnable/ProxyServer pair.
            Dim autoConfigUrl As Object = internetSettings.GetValue("AutoConfigURL").ToString
            If autoConfigUrl IsNot Nothing Then
                internetSettings.DeleteValue("AutoConfigURL")
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns the proxy off by setting ProxyEnable to 0 through Microsoft.Win32 and removes
    ''' AutoConfigURL; ProxyServer itself stays. btnUseProxy_Click calls it when its caption reads
    ''' anything other than 使用代理.
    ''' </summary>
    Sub CancelProxy() '取消代理'
        Try
            Dim currentUser As RegistryKey
            Dim internetSettings As RegistryKey

            currentUser = Registry.CurrentUser
            internetSettings = currentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)

            internetSettings.SetValue("ProxyEnable", 0, RegistryValueKind.DWord)

            ' As in SetIEProxy, a missing AutoConfigURL throws here and the empty Catch ends the
            ' method after ProxyEnable is already written.
            Dim autoConfigUrl As Object = internetSettings.GetValue("AutoConfigURL").ToString
            If autoConfigUrl IsNot Nothing Then
                internetSettings.DeleteValue("AutoConfigURL")
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Downloads the page at url and returns the link after the "hyadv&lt;a href=" marker, or
    ''' Nothing on any failure; checkproxy_Load navigates WebBrowser1 to it. The text is decoded
    ''' with Encoding.Default, the system's ANSI code page.
    ''' </summary>
    Function searchAdvSite(ByVal url As String)
        Try
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            ' Implicit cast: an http or https url yields an HttpWebRequest; other schemes make
            ' this assignment throw into the Catch.
            Dim httpRequest As System.Net.HttpWebRequest = request
            httpRequest.Method = "GET"
            httpRequest.Timeout = 8000

            '-------------------------------
            If BypassProxy Then
                httpRequest.Proxy =nothing 
            End If
            '--------------------------------
            

            Dim response As System.Net.HttpWebResponse = httpRequest.GetResponse

            Dim MyStreamReader As New System.IO.StreamReader(response.GetResponseStream, System.Text.Encoding.Default)

            Dim st As String = MyStreamReader.ReadToEnd
            response.Close()
            ' The marker is 13 characters, so +14 also skips the character after it, normally the
            ' opening quote, and the length stops one short of the next space, dropping the
            ' closing quote: for hyadv<a href="X" target=... the result is X.
            Dim advIndex As Integer = st.IndexOf("hyadv<a href=")
            Dim spaceIndex = st.IndexOf(" ", advIndex + 14)
            Dim adv = st.Substring(advIndex + 14, spaceIndex - advIndex - 15)
            searchAdvSite = adv
        Catch ex As Exception
            searchAdvSite = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Downloads the fixed list page and returns the search-page addresses it advertises, or
    ''' Nothing on any failure. Only the single character after "hysite" is read as the count, so at
    ''' most nine sites come back; site N of count C follows the marker "hysiteC-N&lt;a href=".
    ''' </summary>
    Function SearchSiteaddresslist() As String()  '拆分字符串获取搜索网址列表-用这段代码获取网站列表
        Try
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create("http://proxylist.example/sites")
            Dim httpRequest As System.Net.HttpWebRequest = request
            httpRequest.Method = "GET"
            httpRequest.Timeout = 8000
            '-------------------------------
            If BypassProxy Then
                httpRequest.Proxy =  nothing
            End If
            '--------------------------------
            Dim response As System.Net.HttpWebResponse = httpRequest.GetResponse

            Dim MyStreamReader As System.IO.StreamReader = New System.IO.StreamReader(response.GetResponseStream, System.Text.Encoding.Default)
            Dim st As String = MyStreamReader.ReadToEnd
            response.Close()
            Dim siteIndex = st.IndexOf("hysite")
            ' One character, converted implicitly to Integer; a non-digit there throws into the
            ' Catch.
            Dim siteCount As Integer = st.Substring(siteIndex + 6, 1)
            Dim sites(siteCount - 1) As String
            For i As Integer = 0 To siteCount - 1
                ' With C and N single digits the marker is 17 characters, so +18 skips it plus the
                ' opening quote, and the length drops the closing quote before the space. For a
                ' count of 3 the markers are hysite3-1, hysite3-2 and hysite3-3, each followed by
                ' <a href=.
                Dim linkIndex As Integer = st.IndexOf("hysite" & siteCount & "-" & i + 1 & "<a href=")
                Dim spaceIndex As Integer = st.IndexOf(" ", linkIndex + 18)
                Dim site As String = st.Substring(linkIndex + 18, spaceIndex - linkIndex - 19)
                sites(i) = site
            Next
            SearchSiteaddresslist = sites
        Catch ex As Exception
            SearchSiteaddresslist = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Downloads uri and adds each "ip:port" found in its text to lstbox as
    ''' "......在线代理地址N....:ip:port", N being lstproxy's row count plus one. The label ends with an
    ''' ASCII colon, so Split on ":" later yields three parts: label, address and port. Any failure
    ''' shows one message box and ends the scan of this page; rows already added stay.
    ''' </summary>
    Sub SearchProxy(ByVal uri As String, ByVal lstbox As System.Windows.Forms.ListBox)
        Try

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(uri)
            Dim httpRequest As System.Net.HttpWebRequest = request
            httpRequest.Method = "GET"
            httpRequest.Timeout = 8000
            '-------------------------------
            If BypassProxy Then
                ' request and httpRequest are the same object, so this clears the proxy used
                ' below.
                request.Proxy = nothing   
            End If
            '--------------------------------
            Dim response As System.Net.HttpWebResponse = httpRequest.GetResponse

            Dim MyStreamReader As System.IO.StreamReader = New System.IO.StreamReader(response.GetResponseStream, System.Text.Encoding.Default)
            Dim st As String = MyStreamReader.ReadToEnd
            response.Close()
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(st)
            Dim byteCount = bytes.Length
            If bytes(0) <> 46 Then
            End If
            ' Scans the page one ASCII byte at a time for text shaped like "a.b.c.d:port".
            ' Non-ASCII characters become '?' in the byte array, one byte per character, so byte
            ' offsets still match positions in st. A candidate must start with a digit 1-9, and
            ' the inner loop looks at most 19 bytes past it, and not past the page's end.
            For index As Integer = 0 To byteCount - 10
                ' Bytes 49 to 57 are '1' to '9'; a leading '0' never starts a candidate.
                If bytes(index) <= 57 And bytes(index) > 48 Then
                    Dim IPCount As Integer = 0
                    Dim Count As Integer = 0
                    Dim seckey As Integer = 0
                    Dim portkey As Integer = 0
                    ' i counts bytes after the start. The first seven must be digits or dots; any
                    ' other byte makes index jump past it (index + i + 1, plus the loop's own
                    ' step). A match whose terminator falls beyond i = 19 is dropped: with
                    ' three-digit parts throughout and a four-digit port the window ends inside
                    ' the port.
                    For i As Integer = 1 To Math.Min(19, byteCount - 1 - index)
                        If i <= 7 Then
                            If bytes(index + i) <= 57 And bytes(index + i) >= 48 Then
                            ElseIf bytes(index + i) = 46 Then
                                IPCount = IPCount + 1
                            Else
                                index = index + i + 1
                                Exit For
                            End If

                        ElseIf IPCount = 2 Then
                            If seckey < 4 Then
                                If bytes(index + i) <= 57 And bytes(index + i) >= 48 Then
                                    seckey = seckey + 1
                                ElseIf bytes(index + i) = 46 Then
                                    IPCount = IPCount + 1
                                Else
                                    index = index + i + 1
                                    Exit For
                                End If
                            Else
                                index = index + i - 2
                                Exit For
                            End If
                        Else
                            ' Fourth part and port. Count numbers bytes since this branch began;
                            ' when the third dot landed at i = 11, the byte at i = 12 must be a
                            ' digit. Digits and '/' (47) pass, the first other byte must be ':' to
                            ' start the port, and the first non-digit after the port ends the
                            ' match.
                            If IPCount = 3 Then
                                Count = Count + 1
                                If i = 12 And Count = 1 Then
                                    If bytes(index + i) <= 57 And bytes(index + i) >= 48 Then
                                    Else
                                        index = index + i + 1
                                        Exit For
                                    End If
                                End If
                                If bytes(index + i) <= 57 And bytes(index + i) >= 47 Then

                                ElseIf portkey = 0 Then
                                    If bytes(index + i) = 58 Then
                                        portkey = portkey + 1
                                    Else
                                        index = index + i + 1
                                        Exit For
                                    End If
                                Else
                                    ' Copies bytes index to index + i - 1, the whole address and
                                    ' port before the terminator. For the shape ddd.dd.dd.dd:dddd
                                    ' followed by a space, the space sits at i = 17, so 17 bytes
                                    ' are copied.
                                    If portkey = 1 Then

                                        Dim proxyAddress As String = ""
                                        Dim addressBytes(i - 1) As Byte
                                        For b As Integer = 0 To (i - 1)
                                            addressBytes(b) = bytes(index + b)
                                        Next
                                        proxyAddress = System.Text.Encoding.Default.GetString(addressBytes)
                                        lstbox.Items.Add("......在线代理地址" & lstproxy.Items.Count + 1 & ".....................................:" & proxyAddress)
                                    End If

                                    index = index + i + 1
                                    Exit For
                                End If
                            End If



                            ' Reached when the first seven bytes held a dot count other than two
                            ' or three; the candidate is dropped.
                            If IPCount <> 2 And IPCount <> 3 Then

                                index = index + i - 3
                                Exit For
                            End If
                        End If

                    Next

                End If
            Next
        Catch ex As Exception
            MsgBox("搜索超时 或 请输入正确地址！")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the window title from licence values under Software\Findproxy, then loads the
    ''' advertised page into WebBrowser1. A missing key or value, or a string too short for the
    ''' Substring calls, throws and leaves the trial title.
    ''' </summary>
    Private Sub checkproxy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
Me.visible=true



        Try
            '*************************注册表验证注册码启动***************************7


            Dim rsz As RegistryKey
            Dim vsubresz As RegistryKey

            rsz = Registry.CurrentUser
            vsubresz = rsz.OpenSubKey("Software\Findproxy", True)
            Dim rx = vsubresz.GetValue("ProxyLicense").ToString

            Dim soft = vsubresz.GetValue("ProxyPuValue").ToString
            ' rx is split on the literal separator; the code below needs at least three parts, and
            ' characters 10 to 33 of the whole rx are compared with the value from 注册表软件.getRNum.
            Dim rxts() As String = Split(rx, "/@fenvevex")
            Dim s_b As Object = rxts(0).Substring(0, 2) & rxts(2).Substring(4, 2)
            Dim m_b As Object = rxts(0).Substring(4, 2)
            Dim d_b As Object = rxts(0).Substring(8, 2)
            ' Counts months since the stored start: whole years between, minus one, times 12, plus
            ' months left after m_b, plus the current month, plus a day term rounded by CInt. With
            ' the current year one after s_b, m_b 10, month 3 and day term 1: 0 + 2 + 3 + 1 = 6,
            ' which passes the ≤ 6 test; a month later gives 7. Each GetNowTimeFromBaidu reference
            ' sends its own request.
            Dim n_js As Integer = CInt(((GetNowTimeFromBaidu.Year - s_b - 1) * 12)) + CInt((12 - m_b) + (GetNowTimeFromBaidu.Month)) + CInt(GetNowTimeFromBaidu.Day / d_b / 2)

            Dim 注册表软件 As New CALSALIA_CDKEY.SoftReg
            Dim ritisc = 注册表软件.getRNum
            ' All three conditions give the registered title. The trial string appears in four
            ' places (here twice, btnFindproxy_Click and btnUseProxy_Click) and must stay
            ' identical in all of them.
            If rx.Substring(10, 24) = ritisc And rxts(1) = soft And n_js <= 6 Then
                Me.Text = "hy已注册版-6个月使用期"
            Else

                Me.Text = "hy试用版-搜索结果很少,只能使用前6个代理"
            End If


        Catch ex As Exception
            Me.Text = "hy试用版-搜索结果很少,只能使用前6个代理"
        End Try
        '*************************注册表验证注册码启动***************************7


        Try
            ''''''''网页广告''''''''''''''''''''''''''''''''''''
            Dim siteadv As String = searchAdvSite("http://proxylist.example/sites")
            ' A Nothing from searchAdvSite compares equal to "" in Visual Basic, so a failed
            ' lookup also shows lbladv instead of the browser.
            If siteadv = "" Then
                WebBrowser1.Visible = False
                lbladv.Visible = True
            Else
                WebBrowser1.Visible = True
                lbladv.Visible = False
                WebBrowser1.Navigate(siteadv)
            End If
        Catch ex As Exception
            WebBrowser1.Visible = False
            lbladv.Visible = True
        End Try
        ''''''网页广告''''''''''''''''''''''''''''''''''''''''''
    End Sub








    ''' <summary>
    ''' Stop flag for buttonTest; reset to False before each run.
    ''' </summary>
    Public Shared StopTesting As Boolean

    ''' <summary>
    ''' Clears both lists, checks that the internet is reachable, then scrapes either the advertised
    ''' search pages or the address typed into txtboxWebSite. The work blocks the UI thread, so
    ''' Refresh is called to repaint the button captions.
    ''' </summary>
    Private Sub btnFindproxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindproxy.Click
        Clearlistbox(lstproxy)
        Clearlistbox(lsttime)

        btnFindproxy.Text = "正在测试网络"
        btnFindproxy.Enabled = False
        Me.FindForm.Refresh()

        Dim currentUser As RegistryKey = Registry.CurrentUser
        Dim internetSettings As RegistryKey = currentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
        Dim autoConfigUrl
        Dim noAutoConfigUrl As Integer = 0
        Try
            ' A missing AutoConfigURL makes GetValue return Nothing and ToString throw; the flag
            ' records that case.
            autoConfigUrl = internetSettings.GetValue("AutoConfigURL").ToString
        Catch ex As Exception
            noAutoConfigUrl = 1
        End Try
        ' First tries the internet through the system proxy settings. If that fails and an
        ' AutoConfigURL exists, BypassProxy is set so later requests bypass the system proxy.
        ' BypassProxy is only cleared again when both attempts fail.
        Dim elapsed As String = TestWebini("http://www.baidu.com", 3000)
        If elapsed = "超时" And noAutoConfigUrl = 0 Then
            BypassProxy = True
            elapsed = TestWebini("http://www.baidu.com", 3000)
        End If
        If elapsed = "超时" Then
            MsgBox("搜索前请确保可上网 或 设置一个可用代理！")
            BypassProxy = False
            btnFindproxy.Text = "搜索代理"
            btnFindproxy.Enabled = True
            Me.FindForm.Refresh()
        ElseIf txtboxWebSite.Text = "" Or txtboxWebSite.Text = "输入网址也可搜索代理:http://www." Then

            btnFindproxy.Text = "正在搜索"
            btnFindproxy.Enabled = False
            Me.FindForm.Refresh()
            Try
                ' The trial title limits the search to the first advertised page. Each reference
                ' to SearchSiteaddresslist below is a call that downloads the list page again, and
                ' a Nothing result throws into the Catch.
                If Me.Text = "hy试用版-搜索结果很少,只能使用前6个代理" Then
                    SearchProxy(SearchSiteaddresslist.GetValue(0), lstproxy)
                Else
                    For j As Integer = 0 To SearchSiteaddresslist.Length - 1
                        SearchProxy(SearchSiteaddresslist.GetValue(j), lstproxy)
                    Next
                End If
            Catch ex As Exception
                MsgBox("搜索前请确保可上网 或 设置一个可用代理！搜索引擎连接不上")
            End Try
            btnFindproxy.Text = "搜索代理"
            btnFindproxy.Enabled = True
            Me.FindForm.Refresh()
            MsgBox("共搜索到" & lstproxy.Items.Count & "条")
        Else
            ' A typed address is scraped directly, with no count message afterwards.
            SearchProxy(txtboxWebSite.Text, lstproxy)
            btnFindproxy.Text = "搜索代理"
            btnFindproxy.Enabled = True
            Me.FindForm.Refresh()
        End If
    End Sub
    '测试代理

    Sub buttonTest()
        ' Runs on the UI thread, posted by btnproxytest_Click: Mono's controls take no calls from
        ' another thread. DoEvents after each proxy lets the 停止测试 click through.
        CheckForIllegalCrossThreadCalls = False '忽略跨线程调用操作UI的异常

        ' Captured once; rows added or removed while DoEvents runs are not seen by the loop.
        Dim proxyCount As Integer = lstproxy.Items.Count
        Dim unavailableCount As Integer = 0
        btnproxytest.Text = "停止测试"
        Me.FindForm.Refresh()
        ' Checked tests every row; unchecked tests only the selected one. With no rows the checked
        ' path still reaches the summary and reports no usable proxy after the first message.
        If chkSelect.CheckState = CheckState.Checked Then
            If proxyCount = 0 Then
                MsgBox("没有可测试的代理")
            End If

            Clearlistbox(lsttime)
            Inilistbox(lsttime)


            For j As Integer = 0 To (proxyCount - 1)
                If j > 0 Then
                    ' Changing the selection fires lstproxy_SelectedIndexChanged, which unchecks
                    ' chkSelect, mirrors the row into lsttime and resets btnUseProxy's caption;
                    ' the branch here was already chosen, so the run continues.
                    lstproxy.SelectedIndex = j - 1
                End If
                Dim str As String
                str = lstproxy.Items(j)
                ' Rows from SearchProxy split into label, address and port; fewer than three parts
                ' is marked 超时 without a request.
                Dim PRX = Split(str, ":")

                If PRX.Length < 3 Then
                    ' RemoveAt then Insert at the same index replaces the blank from Inilistbox,
                    ' keeping lsttime row j aligned with lstproxy row j.
                    lsttime.Items.RemoveAt(j)
                    lsttime.Items.Insert(j, "超时")

                Else


                    Dim ip As String = PRX(1)
                    Dim port As String = PRX(2)


                    lsttime.Items.RemoveAt(j)
                    ' port is a String converted implicitly to TestWeb's Integer parameter, here
                    ' outside TestWeb's own Try.
                    lsttime.Items.Insert(j, TestWeb("http://www.baidu.com", ip, port, 250))

                End If

                lstproxy.SelectedIndex = j
                ' StopTesting is set by btnproxytest_Click, checked after each proxy. Rows not
                ' yet tested stay blank and are counted as unavailable below.
                Application.DoEvents()
                If StopTesting = True Then
                    Exit For
                End If

            Next
            ' Counts the rows lsttime holds now: a 搜索代理 click let in by DoEvents after 停止测试
            ' clears both lists.
            For j As Integer = 0 To (lsttime.Items.Count - 1)
                If lsttime.Items.Item(j) = "超时" Or lsttime.Items.Item(j) = "" Then
                    unavailableCount = unavailableCount + 1
                End If
            Next
            If (lsttime.Items.Count - unavailableCount) = 0 Then
                MsgBox("无可用代理")
            Else
                MsgBox("可用代理" & (lsttime.Items.Count - unavailableCount) & "个")
            End If
        Else
            If proxyCount = 0 Then
                MsgBox("没有可测试的代理")


            ElseIf lstproxy.SelectedIndex = -1 Then
                MsgBox("请选择一个代理测试")
            Else


                Dim n As Integer
                n = lstproxy.SelectedIndex
                Dim str As String
                str = lstproxy.Items(n)
                Dim PRX = Split(str, ":")


                Dim ip As String
                Dim port As String
                If PRX.Length < 3 Then
                    ' When lsttime is shorter than lstproxy, for example before any full run,
                    ' blank rows are appended so index n exists.
                    If lsttime.Items.Count < lstproxy.Items.Count Then
                        Inilistbox(lsttime)
                        lsttime.Items.RemoveAt(n)
                        lsttime.Items.Insert(n, "超时")
                    Else
                        lsttime.Items.RemoveAt(n)
                        lsttime.Items.Insert(n, "超时")
                    End If

                Else
                    ip = PRX(1)
                    port = PRX(2)
                    If lsttime.Items.Count < lstproxy.Items.Count Then

                        Inilistbox(lsttime)
                        lsttime.Items.RemoveAt(n)
                        ' Single tests allow 200 ms, against 250 ms in the full run.
                        lsttime.Items.Insert(n, TestWeb("http://www.baidu.com", ip, port, 200))
                    Else
                        lsttime.Items.RemoveAt(n)
                        lsttime.Items.Insert(n, TestWeb("http://www.baidu.com", ip, port, 200))

                    End If

                End If

                If lsttime.Items.Item(n) = "超时" Or lsttime.Items.Item(n) = "" Then
                    MsgBox("无效代理")
                Else
                    MsgBox("可用")
                End If
            End If
        End If
        ' Restores the caption btnproxytest_Click reads as its toggle state and re-enables the
        ' controls it disabled.
        btnproxytest.Text = "测试代理"
        btnFindproxy.Enabled = True
        btnUseProxy.Enabled = True
        lstproxy.Enabled = True
        lsttime.Enabled = True

    End Sub

    Private Sub btnproxytest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnproxytest.Click
        ' The button caption is the toggle state: buttonTest sets "停止测试" while it runs and puts
        ' "测试代理" back when it ends. Stopping re-enables the controls at once; buttonTest stops
        ' after the current proxy.
        If btnproxytest.Text = "测试代理" Then


            StopTesting = False
            ' BeginInvoke queues buttonTest on this form's thread and returns at once, so this
            ' handler finishes disabling the controls before testing starts.
            Me.BeginInvoke(New MethodInvoker(AddressOf buttonTest))
            btnFindproxy.Enabled = False
            btnUseProxy.Enabled = False
            lstproxy.Enabled = False
            lsttime.Enabled = False
        Else
            StopTesting = True
            btnFindproxy.Enabled = True
            btnUseProxy.Enabled = True
            lstproxy.Enabled = True
            lsttime.Enabled = True

        End If
        ' Any click here resets btnUseProxy to the set-proxy caption.
        btnUseProxy.Text = "使用代理"
    End Sub

    ''' <summary>
    ''' The caption picks the action: 使用代理 writes the selected row's address and port as the system
    ''' proxy through SetIEProxy, anything else calls CancelProxy. btnUseProxy_MouseMove and the
    ''' selection handlers set that caption.
    ''' </summary>
    Private Sub btnUseProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseProxy.Click
        If btnUseProxy.Text = "使用代理" Then
            If lstproxy.SelectedIndex < 0 Then
                MsgBox("必须选择一个代理")

            Else


                If Me.Text = "hy试用版-搜索结果很少,只能使用前6个代理" Then
                    ' Index 5 is the sixth row, so the trial allows rows 0 to 5.
                    If lstproxy.SelectedIndex <= 5 Then
                        Dim str As String
                        str = lstproxy.Items(lstproxy.SelectedIndex)
                        Dim PRX = Split(str, ":")
                        Dim PRXL As String
                        Try
                            ' A row with fewer than three parts throws here and the Catch reports
                            ' it invalid. The success message appears before SetIEProxy runs, and
                            ' SetIEProxy reports no failures.
                            PRXL = PRX(1) + ":" + PRX(2)
                            MsgBox("已使用代理" + PRX(0))
                            SetIEProxy(1, PRXL)
                        Catch ex As Exception
                            MsgBox("无效代理" + PRX(0))
                        End Try
                    Else
                        MsgBox("试用版!、只能使用第6个以内的代理")
                    End If
                Else
                    Dim str As String
                    str = lstproxy.Items(lstproxy.SelectedIndex)
                    Dim PRX = Split(str, ":")
                    Dim PRXL As String
                    Try
                        PRXL = PRX(1) + ":" + PRX(2)
                        MsgBox("已使用代理" + PRX(0))
                        SetIEProxy(1, PRXL)
                    Catch ex As Exception
                        MsgBox("无效代理" + PRX(0))
                    End Try
                End If
            End If
        Else
            CancelProxy()
        End If

    End Sub
    ''' <summary>
    ''' Only the checked state changes the caption; unchecking leaves the text as it was.
    ''' </summary>
    Private Sub chkSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelect.CheckedChanged
        If chkSelect.CheckState = CheckState.Checked Then
            chkSelect.Text = "全选"
        End If

    End Sub

    ''' <summary>
    ''' Keeps lsttime's selection on the same row; any explicit selection switches chkSelect back to
    ''' single-row testing.
    ''' </summary>
    Private Sub lstproxy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstproxy.SelectedIndexChanged
        If lstproxy.SelectedIndex > -1 Then
            chkSelect.CheckState = CheckState.Unchecked
            If lsttime.Items.Count > 0 Then
                lsttime.SelectedIndex = lstproxy.SelectedIndex
            End If

        End If
        btnUseProxy.Text = "使用代理"

    End Sub
    Private Sub lsttime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsttime.SelectedIndexChanged

        If lsttime.Items.Count > 0 Then
            ' Mirrors the selection into lstproxy, which in turn fires
            ' lstproxy_SelectedIndexChanged.
            lstproxy.SelectedIndex = lsttime.SelectedIndex

        End If
        btnUseProxy.Text = "使用代理"

    End Sub

    ''' <summary>
    ''' Hovering sets the caption btnUseProxy_Click acts on: 取消代理 only when neither list has a
    ''' selection and the registry shows a proxy in use, either an AutoConfigURL or ProxyEnable
    ''' equal to 1.
    ''' </summary>
    Private Sub btnUseProxy_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUseProxy.MouseMove
        Dim currentUser As RegistryKey = Registry.CurrentUser
        Dim internetSettings As RegistryKey = currentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
        Dim noAutoConfigUrl As Integer = 0

        ' GetValue falls back to 0 when ProxyEnable is absent; ToString makes it a String, which
        ' the comparison below converts back to a number.
        Dim proxyEnable As Object = internetSettings.GetValue("ProxyEnable", 0).ToString
        Try
            Dim autoConfigUrl = internetSettings.GetValue("AutoConfigURL").ToString
        Catch ex As Exception
            noAutoConfigUrl = 1
        End Try
        If lstproxy.SelectedIndex < 0 And lsttime.SelectedIndex < 0 And (noAutoConfigUrl = 0 Or proxyEnable = 1) Then
            btnUseProxy.Text = "取消代理"
        Else
            btnUseProxy.Text = "使用代理"
        End If

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim f2 As New register
        f2.ShowDialog()
    End Sub



    ''' <summary>
    ''' Reads the current time from the Date header of a baidu.com response, parsed with CDate, and
    ''' falls back to the local clock when the request fails within 500 ms or parsing throws.
    ''' checkproxy_Load's licence arithmetic uses it.
    ''' </summary>
    Public Function GetNowTimeFromBaidu() As DateTime

        Dim request As HttpWebRequest = WebRequest.Create(New Uri("http://www.baidu.com/"))

        Try

            request.Timeout = 500


            Dim response As HttpWebResponse = request.GetResponse()

            Dim date_str As String = response.Headers("Date")

            Dim date_time As Date = CDate(date_str)

            response.Close()


            Return date_time

        Catch ex As Exception


            Return DateTime.Now

        End Try

    End Function

    ''' <summary>
    ''' Tests the address and port typed on the settings page through TestWeb and shows the result
    ''' in lblNote.
    ''' </summary>
    Sub ManualProxyTest() '测试代理设置页面的代理
        If txtboxIP.Text = "" Then
            lblNote.Text = "IP地址不能为空"
            Exit Sub
        End If


        If txtboxPort.Text = "" Then
            lblNote.Text = "端口不能为空"
            Exit Sub
        End If
        btnManualProxyTest.Text = "测试中..."
        Me.FindForm.Refresh()
        Try
            ' txtboxPort.Text converts implicitly to the Integer parameter; a non-numeric port
            ' throws during that conversion, before TestWeb runs, and the Catch shows 超时.
            Dim ts As String = TestWeb("http://www.baidu.com", txtboxIP.Text, txtboxPort.Text, 250)
            lblNote.Text = ts
        Catch ex As Exception
            lblNote.Text = "超时"
        End Try
        btnManualProxyTest.Text = "自定义代理测试"
        Me.FindForm.Refresh()

    End Sub
    Private Sub btnManualProxyTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManualProxyTest.Click
        ManualProxyTest()
    End Sub

    ''' <summary>
    ''' Clearing lblNote on any edit removes a result that no longer matches the typed values.
    ''' </summary>
    Private Sub txtboxIP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtboxIP.TextChanged
        lblNote.Text = ""

    End Sub

    Private Sub txtboxPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtboxPort.TextChanged
        lblNote.Text = ""
    End Sub

    ''' <summary>
    ''' Saves the current proxy settings under Software\Findproxy for btnrestore_Click.
    ''' ProxyServerValue is "" when the proxy is off, the ProxyServer text when on, or the marker
    ''' "ProxyServerValueStrange" when on without ProxyServer; ProxyPacValue holds AutoConfigURL or
    ''' "".
    ''' </summary>
    Private Sub btnsave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsave.Click '保存原来ie代理设置

        Dim currentUser As RegistryKey = Registry.CurrentUser
        Dim software As RegistryKey = currentUser.OpenSubKey("Software\", True)
        Dim internetSettings As RegistryKey = currentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
        Dim findproxyKey
        findproxyKey = software.CreateSubKey("Findproxy")
        Try
            Dim proxyEnable = internetSettings.GetValue("ProxyEnable")
            ' A missing ProxyEnable gives Nothing, which Visual Basic compares as 0 here, so it is
            ' saved as proxy off.
            If proxyEnable = 0 Then
                findproxyKey.SetValue("ProxyServerValue", "", RegistryValueKind.String)
                Try
                    Dim autoConfigUrl = internetSettings.GetValue("AutoConfigURL").ToString
                    findproxyKey.SetValue("ProxyPacValue", autoConfigUrl, RegistryValueKind.String)
                Catch ex As Exception

                    findproxyKey.SetValue("ProxyPacValue", "", RegistryValueKind.String)
                End Try


            Else
                Try
                    Dim proxyServer = internetSettings.GetValue("ProxyServer").ToString()
                    findproxyKey.SetValue("ProxyServerValue", proxyServer, RegistryValueKind.String)

                Catch ex As Exception
                    findproxyKey.SetValue("ProxyServerValue", "ProxyServerValueStrange", RegistryValueKind.String)
                End Try

                Try
                    Dim autoConfigUrl = internetSettings.GetValue("AutoConfigURL").ToString
                    findproxyKey.SetValue("ProxyPacValue", autoConfigUrl, RegistryValueKind.String)
                Catch ex As Exception

                    findproxyKey.SetValue("ProxyPacValue", "", RegistryValueKind.String)
                End Try


            End If


        Catch ex As Exception

        End Try
        ' The sleeps block the UI thread; Refresh forces the caption change to paint between them.
        Thread.Sleep(1000)
        btnsave.Text = "保存成功！"
        Me.FindForm.Refresh()
        Thread.Sleep(1000)

        btnsave.Text = "保存IE初始设置"
        Me.FindForm.Refresh()
    End Sub

    ''' <summary>
    ''' Writes back what btnsave_Click saved and deletes each saved value once used, so a second
    ''' restore without a new save finds nothing: GetValue returns Nothing, ToString throws and that
    ''' Try block is skipped.
    ''' </summary>
    Private Sub btnrestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnrestore.Click


        Dim currentUser As RegistryKey = Registry.CurrentUser
        Dim software As RegistryKey = currentUser.OpenSubKey("Software\", True)
        Dim internetSettings As RegistryKey = currentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
        Dim findproxyKey
        findproxyKey = software.CreateSubKey("Findproxy")
        ' CreateSubKey makes sure the key exists, so OpenSubKey here does not return Nothing; this
        ' handle replaces the first.
        findproxyKey = software.OpenSubKey("Findproxy", True)

        Try
            Dim proxyPacValue = findproxyKey.GetValue("ProxyPacValue").ToString
            If proxyPacValue = "" Then
                ' The saved value goes first; if AutoConfigURL is already absent, its DeleteValue
                ' throws after that and the Catch ignores it.
                findproxyKey.DeleteValue("ProxyPacValue")
                internetSettings.DeleteValue("AutoConfigURL")
            Else
                internetSettings.SetValue("AutoConfigURL", proxyPacValue, RegistryValueKind.String)
                findproxyKey.DeleteValue("ProxyPacValue")

            End If

        Catch ex As Exception

        End Try

        Try
            Dim proxyServerValue = findproxyKey.GetValue("ProxyServerValue").ToString

            If proxyServerValue = "" Then
                ' An Integer argument is stored as a DWORD.
                internetSettings.SetValue("ProxyEnable", 0)
                findproxyKey.DeleteValue("ProxyServerValue")
            ElseIf proxyServerValue = "ProxyServerValueStrange" Then
                internetSettings.SetValue("ProxyEnable", 1)
                Try

                    internetSettings.DeleteValue("ProxyServer")
                    findproxyKey.DeleteValue("ProxyServerValue")
                Catch ex As Exception
                    findproxyKey.DeleteValue("ProxyServerValue")
                End Try
            Else
                internetSettings.SetValue("ProxyEnable", 1)
                internetSettings.SetValue("ProxyServer", proxyServerValue, RegistryValueKind.String)
                findproxyKey.DeleteValue("ProxyServerValue")
            End If

        Catch ex As Exception

        End Try

        Thread.Sleep(1000)
        btnrestore.Text = "完成恢复！"
        Me.FindForm.Refresh()
        Thread.Sleep(1000)

        btnrestore.Text = "恢复IE初始设置"
        Me.FindForm.Refresh()
    End Sub
End Class
