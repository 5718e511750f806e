'The machine fingerprint of the licence check (SkyJudgeSoftGet): the server's address, its network
'card, and one-way codes made from them and the program's version. No key is made here: the check
'compares the last code with the /lanvevan.Lic file, which does not ship.
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text

Public Class GetIPNet

    '服务器IP
    Public Function CareFGetIP() As String
        For Each Addr As IPAddress In Dns.GetHostAddresses(Dns.GetHostName())
            If Addr.AddressFamily = Sockets.AddressFamily.InterNetwork AndAlso Not IPAddress.IsLoopback(Addr) Then Return Addr.ToString
        Next
        Return "127.0.0.1"
    End Function

    '网卡物理地址
    Public Function CareFGetMac() As String
        For Each Nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If Nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso Nic.GetPhysicalAddress().GetAddressBytes().Length > 0 Then
                Return Nic.GetPhysicalAddress().ToString
            End If
        Next
        Return ""
    End Function

    '只保留字母和数字
    Public Function strCheck(ByVal Str As String) As String
        Dim SB As New StringBuilder
        For Each C As Char In Str
            If Char.IsLetterOrDigit(C) Then SB.Append(C)
        Next
        Return SB.ToString
    End Function

    Public Function JM1(ByVal Str As String, ByVal Key As String) As String
        Return SkyHash("1", Str, Key)
    End Function

    Public Function JM2(ByVal Str As String, ByVal Key As String) As String
        Return SkyHash("2", Str, Key)
    End Function

    Public Function JM3(ByVal Str As String, ByVal Key As String) As String
        Return SkyHash("3", Str, Key)
    End Function

    '单向编码
    Private Function SkyHash(ByVal Kind As String, ByVal Str As String, ByVal Key As String) As String
        Using Sha As SHA256 = SHA256.Create()
            Return BitConverter.ToString(Sha.ComputeHash(Encoding.UTF8.GetBytes(Kind & Key & Str))).Replace("-", "")
        End Using
    End Function

End Class
