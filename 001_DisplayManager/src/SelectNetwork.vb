Imports System.Net.NetworkInformation

Public Class SelectNetwork
    Public ReturnString As String = ""

    Private Sub SelectNetwork_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.ListView1.View = View.Details
        Me.ListView1.GridLines = True
        ' Access to "FullRowSelect" property of listview control
        Me.ListView1.FullRowSelect = True

        ' Access to "Add()" method of  "Columns" property of listview.
        ' This method allows to add the column heading to each of column time
        ' we can give index to each column of listview.
        Me.ListView1.Columns.Add("Interface Name", 100)
        Me.ListView1.Columns.Add("MAC address", 100)
        Me.ListView1.Columns.Add("IPv4 address", 100)
        Me.ListView1.Columns.Add("Network Mask", 100)
        Me.ListView1.Columns.Add("IPv6 Address", 100)
        Me.ListView1.Columns.Add("Link Local Address", 100)
        Me.ListView1.Columns.Add("IPv5 Address", 100)
        getinterface()
    End Sub
    Private Sub getinterface()
        Dim interfaces() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        If ((interfaces.Length < 0) Or (interfaces Is Nothing)) Then
            MsgBox("No network interfaces found")
            Return
        End If
        ' Cleared so that loading the form again does not duplicate rows.
        ListView1.Items.Clear()
        Dim netiface As NetworkInterface
        For Each netiface In interfaces
            Dim properties As IPInterfaceProperties = netiface.GetIPProperties
            Me.ListView1.Items.Add(netiface.Name)
            ' Bytes are joined as two-digit uppercase hex with hyphens. For example, 0, 26, 43
            ' becomes "00-1A-2B". An interface with no physical address gets an empty string.
            Dim address As Byte() = netiface.GetPhysicalAddress.GetAddressBytes
            Dim mac As String = ""
            Dim j As Integer
            For j = 0 To address.Length - 1 Step 1
                mac &= address(j).ToString("X2")
                If j <> (address.Length - 1) Then
                    mac &= "-"
                End If
            Next j
            ' The interface row was just appended, so it sits at index Count - 1.
            Dim i As Integer = ListView1.Items.Count
            ' The first IPv4 address with its mask, the first other IPv6 address and the first
            ' link-local one; a kind the interface lacks leaves its cell empty. On a failure the
            ' catch keeps the cells already added and moves on to the next interface.
            Try
                With Me.ListView1.Items(i - 1).SubItems
                    .Add(mac)
                    Dim v4 As UnicastIPAddressInformation = properties.UnicastAddresses.FirstOrDefault(Function(u) u.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork)
                    Dim v6 As UnicastIPAddressInformation = properties.UnicastAddresses.FirstOrDefault(Function(u) u.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetworkV6 AndAlso Not u.Address.IsIPv6LinkLocal)
                    Dim linkLocal As UnicastIPAddressInformation = properties.UnicastAddresses.FirstOrDefault(Function(u) u.Address.IsIPv6LinkLocal)
                    .Add(If(v4 Is Nothing, "", v4.Address.ToString))
                    .Add(If(v4 Is Nothing, "", v4.IPv4Mask.ToString))
                    .Add(If(v6 Is Nothing, "", v6.Address.ToString))
                    .Add(If(linkLocal Is Nothing, "", linkLocal.Address.ToString))
                End With
            Catch ex As Exception
            End Try
        Next
        ' Done after all rows exist. ColumnContent sizes to cell text only, so a header can end up
        ' wider than its column.
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

End Class
