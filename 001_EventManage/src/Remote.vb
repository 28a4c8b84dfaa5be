' Finds a local address to advertise, filtered by the ipv6 switch, and holds the shared network
' settings.
Option Strict On
Option Explicit On

Imports System.Net
Imports System.Net.Sockets

Public Module Remote
    Public Const DEFAULT_PORT As Integer = 8070
    Public ipv6 As Boolean = False
    Friend MulticastID As String = "FF01::1"

    ''' <summary>
    ''' Returns the first non-loopback local address of the selected family, IPv4 unless ipv6 is
    ''' True. Returns an empty string when no such address exists.
    ''' </summary>
    Public Function GetLocalIP() As String
        Dim lAddresses() As IPAddress = Dns.GetHostAddresses(String.Empty)

        For Each address As IPAddress In lAddresses
            If Not System.Net.IPAddress.IsLoopback(address) Then        ' ループバックアドレスは除外 
                If ipv6 = False Then
                    If Not address.AddressFamily.Equals(System.Net.Sockets.AddressFamily.InterNetwork) Then
                        Continue For
                    End If
                Else
                    If Not address.AddressFamily.Equals(System.Net.Sockets.AddressFamily.InterNetworkV6) Then
                        Continue For
                    End If
                End If
                Return address.ToString
            End If
        Next
        Return ""
    End Function

End Module
