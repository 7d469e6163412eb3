' Collects small helpers for the rest of the program: finding and matching this machine's IP
' addresses, printing adapter details, writing a list of lines to a file, picking the earlier of
' two time strings, and asking yes/no before opening a help, feature, key or bug page in the
' default handler. The methods share no state. The two read-only fields are set from Form1 when
' the module is first used.
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Module uniFunctions

    ''' <summary>
    ''' Both values are read once when the module initializes, so later reassignments on Form1 are
    ''' not seen here.
    ''' </summary>
    Private ReadOnly KeyName As String = Form1.KeyName
    Private ReadOnly FileLocation As String = Form1.Filelocation

    ''' <summary>
    ''' Returns True when the given text names an address of this host, compared with
    ''' IPAddress.Equals, so IPv4 and IPv6 forms are never treated as equal.
    ''' </summary>
    Public Function IsThisMe(IPAddressIn As String) As Boolean


        ' Get a list of all network adapters on the local machine
        Dim localMachineIpAddresses As IPAddress() = Dns.GetHostAddresses(Dns.GetHostName())

        ' Check to see if the remote Ip Address can be found among the list of Ip Adresses
        ' of the current machine.
        For Each ipAdress1 As IPAddress In localMachineIpAddresses

            ' The text is parsed on every pass, so an unparsable argument throws FormatException
            ' on the first address. With no host addresses the loop never runs and False is
            ' returned without parsing.
            If ipAdress1.Equals(IPAddress.Parse(IPAddressIn)) Then

                Return True

            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Any address containing "192.168.10." is returned at once. Otherwise the last other address
    ''' is returned, and "169.254." addresses are used only when nothing else is found. With no
    ''' match the result is Nothing. Only IPv4 addresses are considered.
    ''' </summary>
    Public Function MyIPv4() As IPAddress

        Dim MyIPn = Dns.GetHostAddresses(Dns.GetHostName)

        Dim goodip As IPAddress = Nothing
        Dim nearmiss As IPAddress = Nothing

        For Each ip In MyIPn

            If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then

                Select Case True

                    Case ip.ToString.Contains("192.168.10.")
                        Return ip

                    Case ip.ToString.Contains("169.254.")
                        nearmiss = ip

                    Case Else
                        goodip = ip

                End Select

            End If

        Next

        If goodip IsNot Nothing Then

            Return goodip

        Else

            Return nearmiss

        End If

    End Function

    ''' <summary>
    ''' Writes each adapter's description, DNS settings and operational status to the console, then
    ''' a blank line; it returns no result.
    ''' </summary>
    Public Sub IsNetworkUp()

        Dim adapters As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()

        For Each adapter As NetworkInterface In adapters

            Dim properties As IPInterfaceProperties = adapter.GetIPProperties()
            Console.WriteLine(adapter.Description)
            Console.WriteLine("  DNS suffix .............................. : {0}", properties.DnsSuffix)
            Console.WriteLine("  DNS enabled ............................. : {0}", properties.IsDnsEnabled)
            Console.WriteLine("  Dynamically configured DNS .............. : {0}", properties.IsDynamicDnsEnabled)
            Console.WriteLine("  Operational Status ...................... : {0}", adapter.OperationalStatus)

        Next
        Console.WriteLine()

    End Sub


    ''' <summary>
    ''' Each list item becomes one line, in list order; an empty list leaves an empty file. Any
    ''' existing file at the path is removed first.
    ''' </summary>
    Public Sub SaveArrayToFile(Path As String, array As List(Of String))

        If My.Computer.FileSystem.FileExists(Path) = True Then

            File.Delete(Path)

        End If

        ' The Using block disposes the writer even if a write throws.
        Using writer As New StreamWriter(Path)

            For Each item As String In array

                writer.WriteLine(item)

            Next

            writer.Flush()
            writer.Close()

        End Using

    End Sub

    ''' <summary>
    ''' Expects "h:m:s.f" text. A missing part throws IndexOutOfRangeException and non-digits throw
    ''' FormatException. Parts are compared from hours down, and a full tie returns TimeOne.
    ''' </summary>
    Public Function ReturnFaster(TimeOne As String, TimeTwo As String) As String

        Dim TimeOneArray() As String = Split(TimeOne, ":")
        Dim TimeOneHours As Integer = Convert.ToInt32(TimeOneArray(0))
        Dim TimeOneMins As Integer = Convert.ToInt32(TimeOneArray(1))

        Dim TimeOneSecondsArray() As String = Split(TimeOneArray(2), ".")

        Dim TimeOneSeconds As Integer = Convert.ToInt32(TimeOneSecondsArray(0))
        Dim TimeOneMS As Integer = Convert.ToInt32(TimeOneSecondsArray(1))


        Dim TimeTwoArray() As String = Split(TimeTwo, ":")
        Dim TimeTwoHours As Integer = Convert.ToInt32(TimeTwoArray(0))
        Dim TimeTwoMins As Integer = Convert.ToInt32(TimeTwoArray(1))

        Dim TimeTwoSecondsArray() As String = Split(TimeTwoArray(2), ".")

        Dim TimeTwoSeconds As Integer = Convert.ToInt32(TimeTwoSecondsArray(0))
        Dim TimeTwoMS As Integer = Convert.ToInt32(TimeTwoSecondsArray(1))

        If TimeOneHours < TimeTwoHours Then

            Return TimeOne

        ElseIf TimeOneHours = TimeTwoHours Then

            If TimeOneMins < TimeTwoMins Then

                Return TimeOne

            ElseIf TimeOneMins = TimeTwoMins Then

                If TimeOneSeconds < TimeTwoSeconds Then

                    Return TimeOne

                ElseIf TimeOneSeconds = TimeTwoSeconds Then

                    ' The fraction is compared as a whole integer, not as a decimal, so for
                    ' "0:01:05.30" and "0:01:05.7" it compares 30 with 7 and returns TimeTwo.
                    If TimeOneMS <= TimeTwoMS Then

                        Return TimeOne

                    Else

                        Return TimeTwo

                    End If

                Else

                    Return TimeTwo

                End If

            Else

                Return TimeTwo

            End If

        Else

            Return TimeTwo

        End If

    End Function

    ''' <summary>
    ''' This and the three procedures below share one pattern: a Yes answer opens a fixed page with
    ''' Process.Start, and No does nothing.
    ''' </summary>
    Public Sub AccessHelp()

        Dim DiarMsgBoxResult As MsgBoxResult

        DiarMsgBoxResult = MsgBox("Open Help?", MsgBoxStyle.YesNo, "Help")

        If DiarMsgBoxResult = MsgBoxResult.Yes Then

            System.Diagnostics.Process.Start("https://help.example/home")


        End If

    End Sub

    Public Sub RequestFeature()

        Dim DiarMsgBoxResult As MsgBoxResult

        DiarMsgBoxResult = MsgBox("Request Feature?", MsgBoxStyle.YesNo, "Improve")

        If DiarMsgBoxResult = MsgBoxResult.Yes Then

            System.Diagnostics.Process.Start("https://forms.example/feature-request")


        End If

    End Sub

    Public Sub RequestKey()

        Dim DiarMsgBoxResult As MsgBoxResult

        DiarMsgBoxResult = MsgBox("Request Key?", MsgBoxStyle.YesNo, "Registration")

        If DiarMsgBoxResult = MsgBoxResult.Yes Then

            System.Diagnostics.Process.Start("https://forms.example/key-request")


        End If

    End Sub

    Public Sub ReportBugs()

        Dim DiarMsgBoxResult As MsgBoxResult

        DiarMsgBoxResult = MsgBox("Open Bug Reporter?", MsgBoxStyle.YesNo, "Report Bug?")

        If DiarMsgBoxResult = MsgBoxResult.Yes Then

            System.Diagnostics.Process.Start("https://forms.example/bug-report")


        End If

    End Sub

End Module
