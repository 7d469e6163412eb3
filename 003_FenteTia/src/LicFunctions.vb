Imports System.Management
Imports System.Security.Principal
Imports System.Net.NetworkInformation
Imports FenteTia.StrFuncs
Imports FenteTia.MD5_Crypt

Module LicFunctions

    ''' <summary>
    ''' When True, each generator returns its fixed fallback string without querying the machine.
    ''' </summary>
    Private Debug As Boolean = False

    Function MakeKey() As String

        Dim Key As String = ""
        Dim SID As String = GenSID()
        Dim HDID As String = GenHDID()
        Dim NetID As String = GenNetID()

        ' Interleaves the first nine characters of each source, giving a 27-character string.
        ' Every source must therefore be at least nine characters long, which each generator
        ' ensures.
        For Ind As Integer = 0 To 8

            Key = Key & SID.Substring(Ind, 1)
            Key = Key & HDID.Substring(Ind, 1)
            Key = Key & NetID.Substring(Ind, 1)

        Next

        ' AddDashes keeps only the first 25 characters, so the ninth hardware and network
        ' characters are dropped.
        Key = AddDashes(Key)
        MakeKey = Key

    End Function

    Private Function GenHDID() As String

        If Debug Then
            GenHDID = "221409C8366"
            Exit Function
        End If

        Try
        ' MediaType 12 selects fixed hard disks, and of those only drive C: is used.
        Dim Qry As New WqlObjectQuery("select * from Win32_LogicalDisk where MediaType = 12")
        Dim Searcher As New ManagementObjectSearcher(Qry)
        For Each MO As ManagementObject In Searcher.Get()
            If MO("DeviceID") = "C:" Then
                ' A serial longer than 8 characters is used as is. One of 5 to 8 characters is
                ' doubled to reach the nine characters MakeKey reads. A shorter serial falls
                ' through to the fallback.
                If MO("VolumeSerialNumber").ToString.Length > 8 Then
                    ' Disk serial number :
                    GenHDID = CStr(MO("VolumeSerialNumber"))
                    Exit Function
                ElseIf MO("VolumeSerialNumber").ToString.Length > 4 Then
                    ' Disk serial number :
                    GenHDID = CStr(MO("VolumeSerialNumber") & MO("VolumeSerialNumber"))
                    Exit Function
                End If

            End If

        Next

        Catch ex As Exception
            ' No WMI on this system (as under mono): the default below stands.
        End Try

        ' Reached when WMI throws, when no fixed C: drive exists, or when its serial is too short.
        GenHDID = "221409C8366"

    End Function

    Private Function GenNetID() As String

        If Debug Then
            GenNetID = "FF1C012790"
            Exit Function
        End If

        Dim Adapter As NetworkInterface
        Dim Adapters() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces

        For I As Integer = 0 To Adapters.Length - 1

            Adapter = Adapters(I)

            ' Only Ethernet adapters whose name lacks "Loopback" and "Bluetooth" qualify. The
            ' first one in enumeration order with a usable address wins.
            If Adapter.NetworkInterfaceType = NetworkInterfaceType.Ethernet And _
                    Adapter.Name.ToString.Contains("Loopback") = False And _
                    Adapter.Name.ToString.Contains("Bluetooth") = False Then

                ' The address string is hex digits without separators, so a normal MAC address
                ' gives 12 characters; a 5-to-8-character one is doubled as with the disk serial.
                If Adapter.GetPhysicalAddress.ToString.Length > 8 Then
                    GenNetID = Adapter.GetPhysicalAddress.ToString
                    Exit Function
                ElseIf Adapter.GetPhysicalAddress.ToString.Length > 4 Then
                    GenNetID = Adapter.GetPhysicalAddress.ToString & Adapter.GetPhysicalAddress.ToString
                    Exit Function
                End If

            End If

        Next

        GenNetID = "FF1C012790"

    End Function

    Private Function GenSID() As String

        If Debug Then
            GenSID = "F27F73FD97"
            Exit Function
        End If

        Dim SID, SIDsubStr As String

        SID = ""
        SIDsubStr = ""

        Dim val1, val2, val3 As Integer

        val1 = 0
        val2 = 0
        val3 = 0

        Try

            Dim pieces() As String
            ' For SIDs like S-1-5-21-a-b-c-RID, pieces 4 to 6 are the three sub-authority numbers.
            ' A missing piece, one shorter than nine digits, or a null User throws and leads to
            ' the fallback.
            pieces = WindowsIdentity.GetCurrent().User.ToString().Split("-"c)

            For ind As Integer = 0 To 8 Step 1

                val1 = Convert.ToInt32(pieces(4).Substring(ind, 1))
                val2 = Convert.ToInt32(pieces(5).Substring(ind, 1))
                val3 = Convert.ToInt32(pieces(6).Substring(ind, 1))


                ' Digit-wise sum modulo 10, for example 7+8+9 = 24 gives "4".
                SIDsubStr = ((val1 + val2 + val3) Mod 10)
                SID = SID & SIDsubStr

            Next

            ' A completed loop always yields nine digits, so this check passes whenever no
            ' exception occurred.
            If SID.Length > 8 Then
                GenSID = SID
                Exit Function
            End If

        Catch ex As Exception


        End Try

        GenSID = "F27F73FD97"

    End Function

    Private Function AddDashes(ByVal inStr As String) As String

        Dim tStr As String = ""

        ' The input must be at least 25 characters; the key becomes five dash-separated groups of
        ' five.
        tStr = inStr.Substring(0, 5) & "-"
        tStr &= inStr.Substring(5, 5) & "-"
        tStr &= inStr.Substring(10, 5) & "-"
        tStr &= inStr.Substring(15, 5) & "-"
        tStr &= inStr.Substring(20, 5)


        AddDashes = tStr

    End Function

End Module
