Imports System.Net
Imports System.Net.Sockets

Namespace NetworkUtilities

Public Module NetworkInfo

    ''' <summary>
    ''' This machine's first IPv4 address by its host name, as text; empty where it has none.
    ''' </summary>
    Public Function GetLocalIpAddress() As String
        For Each address As IPAddress In Dns.GetHostEntry(Dns.GetHostName()).AddressList
            If address.AddressFamily = AddressFamily.InterNetwork Then Return address.ToString()
        Next
        Return ""
    End Function

End Module

End Namespace
