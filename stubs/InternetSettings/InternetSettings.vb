' Stand-in for the Windows registry's default state, not part of the program. Windows always has
' HKCU\Software\Microsoft\Windows\CurrentVersion\Internet Settings with the DWORD ProxyEnable (0 when
' no proxy is set); Mono's registry under $HOME/.mono/registry starts empty. This lays that key, with
' ProxyEnable 0, where it is absent.
Imports Microsoft.Win32

Public Module InternetSettings
    Public Sub Main()
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings")
        If key.GetValue("ProxyEnable") Is Nothing Then key.SetValue("ProxyEnable", 0, RegistryValueKind.DWord)
        key.Close()
    End Sub
End Module
