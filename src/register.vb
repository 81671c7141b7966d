Imports WindowsApplication1.CALSALIA_CDKEY
Imports Microsoft.Win32

Public Class register
    Private Sub register_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SoftReg As New CALSALIA_CDKEY.SoftReg
        ' The displayed machine code is the 24-character machine number, the marker "PUSN", and
        ' the processor ID.
        Dim machineNum As String = SoftReg.getMNum
        Dim cpu As String = SoftReg.getCpu
        Dim numback As String = SoftReg.GetNetworkCardSn
        txtboxMachineCode.Text = machineNum & "PUSN" & cpu

    End Sub

    Private Sub btnregister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnregister.Click
        Dim SoftReg As New CALSALIA_CDKEY.SoftReg
        ' The expected key part, derived from the same machine number that the load handler
        ' displays.
        Dim static_val As String = SoftReg.getRNum
        Dim static_cpu As String = SoftReg.getCpu
        Dim mykey As RegistryKey
        Dim mysetup As RegistryKey
        Dim setupkey As Object
        Dim staticnet As String = SoftReg.GetNetworkCardSn
        mykey = Registry.CurrentUser
        ' Opens HKCU\Software for writing and creates or opens Findproxy, where GetNetworkCardSn
        ' later reads ProxyNetvalue back.
        mysetup = mykey.OpenSubKey("Software\", True)
        setupkey = mysetup.CreateSubKey("Findproxy")

        Try
            ' Characters 10 to 33 of the entered license must equal getRNum. Shorter text makes
            ' Substring throw, which ends in the same rejection message.
            If txtboxlicense.Text.Substring(10, 24) = static_val Then
                setupkey.SetValue("ProxyLicense", txtboxlicense.Text, RegistryValueKind.String)
                setupkey.SetValue("ProxyPuValue", static_cpu, RegistryValueKind.String)
                setupkey.SetValue("ProxyNetvalue", staticnet, RegistryValueKind.String)
                MsgBox("注册成功")

            Else
                MsgBox("注册码不正确")
            End If
        Catch ex As Exception
            MsgBox("注册码不正确")
        End Try

    End Sub


    ''' <summary>
    ''' Opens the download page with the system's default handler.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '打开外部链接
        Process.Start("http://download.example/latest")
    End Sub
End Class
