Imports System.Net.NetworkInformation
Public Module OTSNetwork
    ''' <summary>
    ''' Checks if the ip is mine
    ''' </summary>
    Public Function Network_IsThisMe(ByVal IPAddressIn As String) As Boolean
        Try
            ' Compares against every address DNS resolves for the local host name. Input that
            ' cannot be parsed throws inside the Try and gives False.
            Dim addresses = Net.Dns.GetHostAddresses(Net.Dns.GetHostName())
            For Each ip In addresses
                If ip.Equals(Net.IPAddress.Parse(IPAddressIn)) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Get my IPv4 but if we have a 192.168.10 address we will use that
    ''' </summary>
    Public Function Network_MyIPv4() As Net.IPAddress
        Try
            Dim addresses = Net.Dns.GetHostAddresses(Net.Dns.GetHostName())
            Dim otherAddress As Net.IPAddress = Nothing
            Dim linkLocalAddress As Net.IPAddress = Nothing

            For Each ip In addresses
                If ip.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then ' IPv4 only
                    ' A 192.168.10.x address wins at once, whatever order the addresses come in.
                    If ip.ToString.Contains("192.168.10.") Then Return ip
                    ' Link-local 169.254.x addresses are kept only as a last resort. Among the
                    ' others, the last one seen is used.
                    If ip.ToString.Contains("169.254.") Then
                        linkLocalAddress = ip
                    Else
                        otherAddress = ip
                    End If
                End If
            Next
            If otherAddress IsNot Nothing Then Return otherAddress
            ' Nothing when no address passed the filter.
            Return linkLocalAddress
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Checks if we are connected over a TcpClient
    ''' </summary>
    Public Function IsConnected(ByRef client As Net.Sockets.TcpClient) As Boolean
        Try
            ' Poll with 0 returns at once whether the socket is readable. Readable with no data
            ' available means the peer closed, which falls through to the default False.
            If Not client.Client.Poll(0, Net.Sockets.SelectMode.SelectRead) OrElse client.Available <> 0 Then
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' DEBUG
    ''' </summary>
    Public Sub Network_PrintInfo()
        ' Writes to the console only and lists every adapter, including those that are down.
        Dim Interfaces As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        For Each ni As NetworkInterface In Interfaces
            Dim properties As IPInterfaceProperties = ni.GetIPProperties()
            Console.WriteLine(ni.Description)

            Console.WriteLine("  DNS suffix ................... : {0}", properties.DnsSuffix)
            Console.WriteLine("  DNS enabled .................. : {0}", properties.IsDnsEnabled)
            Console.WriteLine("  Dynamically configured DNS ... : {0}", properties.IsDynamicDnsEnabled)
            Console.WriteLine("  Operational Status ........... : {0}", ni.OperationalStatus)

        Next
        Console.WriteLine()
    End Sub
End Module
