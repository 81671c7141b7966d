Imports System.Security.Cryptography
Imports System.Management
Imports Microsoft.Win32
Imports System.Convert


Namespace CALSALIA_CDKEY
Public Class SoftReg

    ''' <summary>
    ''' Lookup table indexed by character code and filled by setIntCode. Index 0 stays 0, and a code
    ''' of 128 or more falls outside it.
    ''' </summary>
    Public IntCode(127) As Integer
    Public intNumber(23) As Integer
    Public Charcode(23) As Char

    ''' <summary>
    ''' Returns the value that a successful registration stores under HKCU\Software\Findproxy. If
    ''' the key or value is absent, the resulting exception makes it fall back to reading a MAC
    ''' address from WMI.
    ''' </summary>
    Public Function GetNetworkCardSn()
        Try
            Dim mykey As RegistryKey
            Dim mysetup As RegistryKey
            Dim setupkey As Object
            mykey = Registry.CurrentUser
            mysetup = mykey.OpenSubKey("Software\Findproxy", True)
            setupkey = mysetup.GetValue("ProxyNetvalue").ToString()
            Return setupkey
        Catch ex As Exception
            Dim wmi As New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim mo As ManagementObject
            Dim moc As ManagementObjectCollection = wmi.GetInstances
            mo = Nothing
            Dim strMacAddress As String = ""
            ' Each IP-enabled adapter overwrites the result, so the last one wins. With none, an
            ' empty string is returned.
            For Each mo In moc
                If mo("IPEnabled") = True Then
                    strMacAddress = mo("MacAddress").ToString()
                    mo.Dispose()
                End If
            Next
            Return strMacAddress
        End Try

    End Function

    Public Function getCpu()
        Dim CpuId As String = "PU"
        Dim wmi As New ManagementClass("win32_Processor")
        Dim mo As ManagementObject
        Dim moc As ManagementObjectCollection = wmi.GetInstances

        Try
            ' The last processor enumerated sets the ID, and any failure gives the fallback "PU".
            For Each mo In moc
                CpuId = mo.Properties("Processorid").Value.ToString()

            Next
        Catch ex As Exception
            CpuId = "PU"
        End Try

        Return CpuId
    End Function

    Public Function GetDiskSN()
        Dim diskID As String = ""


        Dim wmi As New ManagementClass("Win32_DiskDrive")

        Dim mo As ManagementObject
        Dim moc As ManagementObjectCollection = wmi.GetInstances

        ' Only the Model of the last disk enumerated is kept.
        For Each mo In moc
            diskID = CType(mo.Properties("Model").Value, String)
        Next

        Return diskID
    End Function


    Public Function getMNum()
        ' Substring(0, 24) throws when the concatenation is shorter than 24 characters. The
        ' appended literal lengthens short hardware strings.
        Dim mynum As String = GetNetworkCardSn() + GetDiskSN() + "&#(%98uavt*%"
        Dim machineNum As String

        machineNum = mynum.Substring(0, 24)
        Return machineNum

    End Function

    Public Sub setIntCode()
        Dim i As Integer
        ' VB "/" divides as floating point, and the assignment to Integer rounds. For example,
        ' 65/6 = 10.83 stores 11.
        For i = 1 To IntCode.Length - 1
            IntCode(i) = i / 6
        Next
    End Sub

    Public Function getRNum()
        setIntCode()
        Dim MysubNum As String = getMNum()
        Dim i As Integer

        For i = 0 To Charcode.Length - 1
            Charcode(i) = Convert.ToChar(MysubNum.Substring(i, 1))
        Next
        For i = 0 To intNumber.Length - 1
            ' Each character is shifted up by its code divided by six. For example, '0' (48)
            ' becomes 48+8 = 56, which is '8', and 'A' (65) becomes 76, which is 'L'.
            intNumber(i) = IntCode(Convert.ToInt32(Charcode(i))) + Convert.ToInt32(Charcode(i))
        Next
        Dim getCode As String = ""
        For i = 0 To intNumber.Length - 1
            ' Digits and letters pass unchanged, values above 122 drop by 7, and every other value
            ' drops by 6. For example, '%' (37) becomes 43, then 37.
            If ((intNumber(i) <= 57) And (intNumber(i) >= 48)) Then
                getCode = getCode + Convert.ToChar(intNumber(i)).ToString
            ElseIf ((intNumber(i) <= 90) And (intNumber(i) >= 65)) Then
                getCode = getCode + Convert.ToChar(intNumber(i)).ToString
            ElseIf ((intNumber(i) <= 122) And (intNumber(i) >= 97)) Then
                getCode = getCode + Convert.ToChar(intNumber(i)).ToString
            ElseIf (intNumber(i) > 122) Then
                getCode = getCode + Convert.ToChar(intNumber(i) - 7).ToString
            Else
                getCode = getCode + Convert.ToChar(intNumber(i) - 6).ToString

            End If
        Next
        Return getCode
    End Function


End Class
End Namespace
