' Connects over TCP to a timing server at a given address on port 50000, reads its CRLF-terminated
' text stream on one background thread, and passes each record to lists of callbacks the caller
' registers. Connect starts or stops the reader thread. Run loops through connecting, reading via
' ProcessStream, and watching a ten-second silence deadline that each "$" line pushes forward.
' MessageManager routes each line by the letter after "$" to a parser that splits the fields,
' strips quotes and invokes the matching notify list. Fields shared across records carry laps and
' flag from F records, registration-to-transponder pairs from A records, track values from E
' records, and the state reported through ConnectionStateNotify.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class OrbitsConnection

    Public Enum CONNECTIONSTATE
        osTryingConnection = 0
        osConnected = 1
        osConnectionFailed = 2
        osConnectionDropped = 3
    End Enum

    Dim _ServerIP As IPAddress
    ''' <summary>
    ''' Deadline for the next "$" line; once Now passes it, Run leaves its loop and reports the link
    ''' as dropped.
    ''' </summary>
    Dim _DisconnectTimer As Date = Now
    ''' <summary>
    ''' Holds the unfinished tail of the last read, so a record split across two reads is joined
    ''' before parsing; Orbits_Connect clears it on every new connection.
    ''' </summary>
    Dim _StrIn As String = ""
    Private Property StrIn As String
        Get
            Return _StrIn
        End Get
        Set(value As String)
            _StrIn = value
        End Set
    End Property

    ''' <summary>
    ''' SendError invokes every sink here with the exception and its severity, so with none
    ''' registered errors are discarded.
    ''' </summary>
    Public Property X2LogErrors As New List(Of Action(Of Exception, EventLogEntryType))
    Public Function IsConnected() As Boolean
        Return _Connected
    End Function

    ''' <summary>
    ''' Each list gets one quote-stripped, comma-joined string per matching record, ending in a
    ''' comma; subscribers run on the reader thread, in list order.
    ''' </summary>
    Public Property FNotify As New List(Of Action(Of String))
    Public Property CompetitorsNotify As New List(Of Action(Of String))
    Public Property RunNameNotify As New List(Of Action(Of String))
    Public Property ClassNotify As New List(Of Action(Of String))
    Public Property SettingsNotify As New List(Of Action(Of String))
    Public Property RaceNotify As New List(Of Action(Of String))
    Public Property QualNotify As New List(Of Action(Of String))
    Public Property IntNotify As New List(Of Action(Of String))
    Public Property PassingNotify As New List(Of Action(Of String))
    ''' <summary>
    ''' Receives state colour, laps, run name, status code and connected flag together each time
    ''' OrbitsStatus runs.
    ''' </summary>
    Public Property ConnectionStateNotify As New List(Of Action(Of String, Integer, String, Integer, Boolean))
    ''' <summary>
    ''' Called per J record of a known competitor with the current lap count, its transponder and
    ''' the flag from the last F record.
    ''' </summary>
    Public Property SendWhiteFlag As New List(Of Action(Of String, String, String))
    Private TrackLength As String = ""
    Private TrackName As String = ""
    Private _Flag As String = ""
    Private _State As String = ""
    Private _Laps As Integer = 0
    Private _Run As String = ""
    Private _Status As Integer = 0
    Private _Connected As Boolean = False
    Private Sub UpdateStatusState(State As String, Connected As Boolean)

        _State = State
        _Connected = Connected
        Me.OrbitsStatus()

    End Sub
    Private Sub UpdateStatusLaps(Laps As Integer)

        _Laps = Laps
        Me.OrbitsStatus()

    End Sub
    Private Sub UpdateStatusRun(Run As String)

        _Run = Run
        Me.OrbitsStatus()

    End Sub

    ''' <summary>
    ''' Unlike the other updaters this does not publish, so callers set the status first and then
    ''' call UpdateStatusState to send it out with the state.
    ''' </summary>
    Private Sub UpdateStatusStatus(Status As Integer)

        _Status = Status

    End Sub
    Private Sub OrbitsStatus()

        For Each A As Action(Of String, Integer, String, Integer, Boolean) In ConnectionStateNotify
            A.Invoke(_State, _Laps, _Run, _Status, _Connected)
        Next

    End Sub


    Private Running As Boolean = True

    ''' <summary>
    ''' Maps registration number to transponder; A records fill it and J records read it.
    ''' </summary>
    Private Competitors As New Dictionary(Of String, String)
    Private OThread As System.Threading.Thread
    Private ThreadRun As Boolean = False
    Private DisplayThreadRun As Boolean = False

    Dim ONetworkStream As NetworkStream
    Dim OtcpClient As New TcpClient()
    ''' <summary>
    ''' Receive buffer reused by every read; New Byte(5000) gives 5001 bytes, the most one read can
    ''' return.
    ''' </summary>
    Dim bytes As Byte() = New [Byte](5000) {}
    Dim data As [String] = Nothing
    Public Function Connect(ServerIp As String) As Boolean
        ' An unparsable address throws to the caller before the Try, so it never goes through
        ' SendError.
        If Not IPAddress.TryParse(ServerIp, _ServerIP) Then Throw New ArgumentException("Server IP is Invalid")
        ' The all-zero address is the stop request rather than a target.
        If ServerIp = "0.0.0.0" Then
            Running = False
        Else

            Running = True
            _DisconnectTimer = Now.AddSeconds(10)
        End If
        Try
            'create a new thread
            If Running Then
                ' A reader thread is started only when none exists or the previous one has ended.
                ' Calling Connect on a live connection only extends the silence window, and a
                ' reader still ending after a stop carries on and connects to the new address.
                ThreadRun = True
                If OThread Is Nothing Then

                    OThread = New System.Threading.Thread(AddressOf Run)
                    OThread.IsBackground = True
                    OThread.Start()
                ElseIf Not OThread.IsAlive Then
                    OThread = New System.Threading.Thread(AddressOf Run)
                    OThread.IsBackground = True
                    OThread.Start()
                End If
            Else
                ' Runs on the caller's thread; the reader sees ThreadRun cleared only after its
                ' current read returns, which can take up to the 5-second read timeout.
                ThreadRun = False
                OtcpClient.Close()
                ONetworkStream = Nothing

                _Laps = 0
                _Run = "--"
                _Connected = False
                ' Status 2 marks a stop asked for by the caller; Run uses 3 when the link ends by
                ' itself.
                _Status = 2
                UpdateStatusState("Red", False)

            End If

        Catch ex As Exception
            SendError(ex, EventLogEntryType.Error)
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Each pass either connects (no stream yet) or reads one chunk. The loop ends on a failed
    ''' connect, on ten seconds without a "$" line, or when ThreadRun is cleared.
    ''' </summary>
    Private Sub Run()

        Dim readfile As Boolean = True

        While readfile
            Try
                If ONetworkStream IsNot Nothing Then
                    ProcessStream()

                    ' A read timeout only raises an IOException inside ProcessStream, so this
                    ' deadline is what ends a silent but open connection.
                    If Now > _DisconnectTimer Then
                        readfile = False
                    End If


                ElseIf readfile Then
                    UpdateStatusStatus(0)
                    UpdateStatusState("Red", False)

                    ' A failed attempt is not retried here; it ends the loop and is reported as
                    ' status 3 below.
                    If Orbits_Connect(_ServerIP.ToString, 50000) Then
                        UpdateStatusStatus(1)
                        UpdateStatusState("Green", True)
                    Else
                        readfile = False
                    End If
                End If
            Catch ex As Exception
                SendError(ex, EventLogEntryType.Error)
            End Try

            ' Stop requested through Connect: clean up with status 2 and clear ThreadRun so the
            ' block after the loop is skipped.
            If Not ThreadRun Then
                _Laps = 0
                _Run = "--"
                _Connected = False
                UpdateStatusStatus(2)
                UpdateStatusState("Red", False)
                OtcpClient.Close()
                ONetworkStream = Nothing
                ThreadRun = False
                readfile = False
                Running = False

            End If
        End While


        ' ThreadRun is still set only when the loop ended by itself (failed connect or silence),
        ' so this reports status 3.
        If ThreadRun Then

            _Laps = 0
            _Run = "--"
            _Connected = False
            UpdateStatusStatus(3)
            UpdateStatusState("Red", False)
            OtcpClient.Close()
            ONetworkStream = Nothing
            ThreadRun = False
            readfile = False
            Running = False


        End If

    End Sub
    ''' <summary>
    ''' Reads one chunk, prepends the held tail and splits on CRLF. Example: tail $B,1 plus read
    ''' ,"Heat 1" CRLF $F,3 gives lines $B,1,"Heat 1" and $F,3; the first is dispatched and $F,3
    ''' becomes the new tail.
    ''' </summary>
    Private Sub ProcessStream()
        Dim Lines As String() = Nothing

        Try

            Dim i As Int32
            data = Nothing
            ' Loop to receive all the data sent by the client.

            If ONetworkStream IsNot Nothing Then
                ' With no data for five seconds Read throws an IOException, which the catch below
                ' reports; Run then checks the deadline and reads again.
                ONetworkStream.ReadTimeout = 5000
                i = ONetworkStream.Read(bytes, 0, bytes.Length)

            Else
                Exit Sub
            End If
            ' A zero-byte read means the server closed the stream; nothing is parsed and the
            ' deadline ends the loop.
            If i > 0 Then
                ' Translate data bytes to a ASCII string.
                data = StrIn & System.Text.Encoding.ASCII.GetString(bytes, 0, i)

                ' Process the data sent by the client.
                Lines = Split(data, vbCrLf)
                ' The last piece has no CRLF yet and waits in StrIn for the next read.
                StrIn = Lines(Lines.Length - 1)
                ' Drops the held tail; when the data has no CRLF the array becomes empty and
                ' nothing is dispatched.
                ReDim Preserve Lines(Lines.Length - 2)
                If Lines.Length > 0 Then
                    For Each Line As String In Lines
                        ' Only lines starting with "$" are dispatched and push the deadline. An
                        ' exception from a handler, such as a record with too few fields, escapes
                        ' this method, skips the rest of the chunk's lines and is reported by Run.
                        If InStr(Line, "$") = 1 Then
                            MessageManager(Line)

                            _DisconnectTimer = Now.AddSeconds(10)

                        End If
                    Next
                    Lines = Nothing
                End If
            End If

        Catch tAe As ThreadAbortException

            SendError(tAe, EventLogEntryType.Error)

        Catch IOE As IOException
            SendError(IOE, EventLogEntryType.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Makes a fresh TcpClient per attempt. Only a SocketException becomes False; other exceptions
    ''' reach Run's catch, and the loop tries again.
    ''' </summary>
    Private Function Orbits_Connect(ByVal IP As String, ByVal Port As Integer) As Boolean
        Try
            OtcpClient = New TcpClient()
            StrIn = ""
            OtcpClient.Connect(IP, Port)
            ONetworkStream = OtcpClient.GetStream
            If ONetworkStream.CanWrite = False Or ONetworkStream.CanRead = False Then
                OtcpClient.Close()
                ONetworkStream = Nothing
                Return False
            End If

        Catch ex As SocketException
            SendError(ex, EventLogEntryType.Error)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Writes a fixed text for each CONNECTIONSTATE value to the console; any other value prints an
    ''' empty line.
    ''' </summary>
    Private Sub NotifyConnectionState(connectionState As CONNECTIONSTATE)

        Dim sStatus As String = ""
        Select Case connectionState
            Case CONNECTIONSTATE.osTryingConnection

                sStatus = "Trying to connect to the server"


            Case CONNECTIONSTATE.osConnected

                sStatus = "The connection is opened"


            Case CONNECTIONSTATE.osConnectionFailed

                sStatus = "Failed to connect"


            Case CONNECTIONSTATE.osConnectionDropped

                sStatus = "The client stopped receiving streaming data"

        End Select

        Console.WriteLine(sStatus)

    End Sub
    ''' <summary>
    ''' A $COMP line is dropped before its record letter is checked. InStr is
    ''' 1-based, so position 2 is the letter right after "$". The result is always True.
    ''' </summary>
    Private Function MessageManager(Message As String)

        If InStr(Message, "$COMP") = 1 Then
            Return True
        End If

        ' InStr returns the first match, so a handler runs only when its letter is the second
        ' character; at most one letter can sit there.
        If InStr(Message, "F") = 2 Then
            FStringMessageManager(Message)
            Return True

        End If

        If InStr(Message, "H") = 2 Then
            HStringMessageManager(Message)
            Return True
        End If

        If InStr(Message, "J") = 2 Then
            JStringMessageManager(Message)
            Return True
        End If

        If InStr(Message, "B") = 2 Then
            BStringMessageManager(Message)
            Return True
        End If

        If InStr(Message, "E") = 2 Then
            EStringMessageManager(Message)
            Return True
        End If

        If InStr(Message, "G") = 2 Then
            GStringMessageManager(Message)
            Return True
        End If
        If InStr(Message, "C") = 2 Then
            CStringMessageManager(Message)
            Return True
        End If
        If InStr(Message, "A") = 2 Then
            AStringMessageManager(Message)
            Return True
        End If
        If InStr(Message, "I") = 2 Then
            IStringMessageManager(Message)
            Return True

        End If
        Return True
    End Function

    ''' <summary>
    ''' Needs at least seven comma fields. Example: $A,"12","12X",1234567,"First","Last","AUS",5
    ''' forwards 12,12X,1234567,First,Last,AUS, and stores transponder 1234567 under registration
    ''' 12.
    ''' </summary>
    Private Sub AStringMessageManager(AMessage As String)

        Dim strSplit() As String
        strSplit = Split(AMessage, ",")
        For ix As Integer = 0 To strSplit.Count - 1
            strSplit(ix) = strSplit(ix).Replace(Chr(34), "")
        Next

        Dim AN As String = ""
        AN = strSplit(1) & "," _
           & strSplit(2) & "," _
           & strSplit(3) & "," _
           & strSplit(4) & "," _
           & strSplit(5) & "," _
           & strSplit(6) & ","


        For Each A As Action(Of String) In CompetitorsNotify
            A.Invoke(AN)

        Next
        UpdateCompetitors(strSplit(3), strSplit(1))
        Return

    End Sub

    ''' <summary>
    ''' Example: $J,"12","00:01:23.456","00:12:34.567" splits into $J, / 12 / , / 00:01:23.456 / , /
    ''' 00:12:34.567 and forwards 12,00:01:23.456,00:12:34.567,.
    ''' </summary>
    Private Sub JStringMessageManager(JMessage As String)

        Dim strSplit() As String
        ' This splits on the quote character, not on commas, so index 1 is the text inside the
        ' first pair of quotes and 3 and 5 the next two (the even ones are the commas between).
        strSplit = Split(JMessage, Chr(34))
        Dim N As String = ""
        For ix As Integer = 0 To strSplit.Count - 1
            strSplit(ix) = strSplit(ix).Replace(Chr(34), "")
        Next
        N = strSplit(1) & "," _
          & strSplit(3) & "," _
          & strSplit(5) & ","
        For Each A As Action(Of String) In PassingNotify
            A.Invoke(N)
        Next
        Dim Transponder As String
        Transponder = ""
        ' Only registrations already seen in an A record and holding a non-empty transponder reach
        ' SendWhiteFlag; laps and flag are what the latest F record left.
        If Competitors.TryGetValue(strSplit(1), Transponder) Then
            For Each A As Action(Of String, String, String) In SendWhiteFlag
                If Transponder <> "" Then
                    A.Invoke(CStr(_Laps), Transponder, _Flag)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Forwards fields 1 to 4 to QualNotify and needs at least five comma fields.
    ''' </summary>
    Private Sub HStringMessageManager(HMessage As String)

        Dim strSplit() As String

        strSplit = Split(HMessage, ",")
        For ix As Integer = 0 To strSplit.Count - 1
            strSplit(ix) = strSplit(ix).Replace(Chr(34), "")
        Next
        Dim Q As String = ""
        Q = strSplit(1) & "," _
          & strSplit(2) & "," _
          & strSplit(3) & "," _
          & strSplit(4) & ","
        For Each A As Action(Of String) In QualNotify
            A.Invoke(Q)
        Next

    End Sub

    ''' <summary>
    ''' Same layout as the H parser, published to RaceNotify.
    ''' </summary>
    Private Sub GStringMessageManager(GMessage As String)

        Dim strSplit() As String

        strSplit = Split(GMessage, ",")
        For ix As Integer = 0 To strSplit.Count - 1
            strSplit(ix) = strSplit(ix).Replace(Chr(34), "")
        Next
        Dim Q As String = ""
        Q = strSplit(1) & "," _
          & strSplit(2) & "," _
          & strSplit(3) & "," _
          & strSplit(4) & ","
        For Each A As Action(Of String) In RaceNotify
            A.Invoke(Q)
        Next

    End Sub
    ''' <summary>
    ''' Forwards the first two fields to ClassNotify; needs at least three comma fields.
    ''' </summary>
    Private Sub CStringMessageManager(CMessage As String)

        Dim strSplit() As String

        strSplit = Split(CMessage, ",")
        For ix As Integer = 0 To strSplit.Count - 1
            strSplit(ix) = strSplit(ix).Replace(Chr(34), "")
        Next
        Dim N As String = ""
        N = strSplit(1) & "," _
          & strSplit(2) & ","
        For Each A As Action(Of String) In ClassNotify
            A.Invoke(N)
        Next

    End Sub
    Private Sub IStringMessageManager(IMessage As String)
        Dim strSplit() As String


        strSplit = Split(IMessage, ",")
        For ix As Integer = 0 To strSplit.Count - 1
            strSplit(ix) = strSplit(ix).Replace(Chr(34), "")
        Next
        Dim N As String = ""
        N = strSplit(1) & "," _
          & strSplit(2) & ","
        For Each A As Action(Of String) In IntNotify
            A.Invoke(N)
        Next
        ' Clearing both track values keeps SettingsNotify silent until TRACKNAME and TRACKLENGTH
        ' records both arrive again.
        TrackName = ""
        TrackLength = ""

    End Sub
    Private Sub BStringMessageManager(BMessage As String)

        Dim strSplit() As String


        strSplit = Split(BMessage, ",")
        For ix As Integer = 0 To strSplit.Count - 1
            strSplit(ix) = strSplit(ix).Replace(Chr(34), "")
        Next
        Dim N As String = ""
        ' Field 2 is the run name; status listeners hear only a change, while RunNameNotify gets
        ' every B record.
        If _Run <> strSplit(2) Then UpdateStatusRun(strSplit(2))
        N = strSplit(1) & "," _
          & strSplit(2) & ","

        For Each A As Action(Of String) In RunNameNotify
            A.Invoke(N)
        Next
    End Sub
    ''' <summary>
    ''' Splits on quotes like J: index 1 is the setting name and 3 its value. Example:
    ''' $E,"TRACKNAME","Some Track" sets TrackName; once both values are known, every later E record
    ''' republishes the pair.
    ''' </summary>
    Private Sub EStringMessageManager(EMessage As String)

        Dim strSplit() As String


        strSplit = Split(EMessage, Chr(34))

        If strSplit(1) = "TRACKNAME" Then
            TrackName = strSplit(3)

        ElseIf strSplit(1) = "TRACKLENGTH" Then
            TrackLength = strSplit(3)

        End If
        If TrackName <> "" And TrackLength <> "" Then
            For Each A As Action(Of String) In SettingsNotify
                A.Invoke(TrackName & "," & TrackLength & ",")
            Next
        End If


    End Sub
    Private Sub FStringMessageManager(FMessage As String)

        Dim strSplit() As String
        strSplit = Split(FMessage, ",")
        For ix As Integer = 0 To strSplit.Count - 1
            strSplit(ix) = strSplit(ix).Replace(Chr(34), "")
        Next
        Dim Q As String = ""
        Dim lTest As Integer = _Laps
        ' A lap field that is not an integer leaves _Laps unchanged; a new number is published
        ' only when it differs.
        If Integer.TryParse(strSplit(1), lTest) Then
            If _Laps <> lTest Then
                UpdateStatusLaps(lTest)
            End If
        End If
        ' Field 5 is kept for J records, which pass it to SendWhiteFlag.
        _Flag = strSplit(5)
        Q = strSplit(1) & "," _
          & strSplit(2) & "," _
          & strSplit(3) & "," _
          & strSplit(4) & "," _
          & strSplit(5) & ","
        For Each A As Action(Of String) In FNotify
            A.Invoke(Q)
        Next


    End Sub

    ''' <summary>
    ''' Inserts or overwrites, so the newest A record for a registration decides its transponder.
    ''' </summary>
    Private Sub UpdateCompetitors(Transponder As String, RegNumber As String)
        Dim ExT As String = ""
        If Competitors.TryGetValue(RegNumber, ExT) Then
            Competitors(RegNumber) = Transponder

        Else
            Competitors.Add(RegNumber, Transponder)

        End If

    End Sub
    Private Sub SendError(Ex As System.Exception, State As System.Diagnostics.EventLogEntryType)

        For Each A As Action(Of Exception, EventLogEntryType) In X2LogErrors
            A.Invoke(Ex, State)
        Next

    End Sub

End Class
