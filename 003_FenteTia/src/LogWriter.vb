' Echoes messages to the console and, when enabled, also writes them either to Log.txt in the
' RegPlug's _FileLocation folder or to the Application event log. The constructor picks the target
' once. EnableLogging switches persistence on. Every public Write method passes through Output.
Imports System.IO

Public Class LogWriter
    ''' <summary>
    ''' Created only when no RegPlug is given, and stays Nothing in file mode.
    ''' </summary>
    Private _ELog As EventLog
    Private _logfile As Boolean = True
    Private _Appname As String
    ''' <summary>
    ''' Nothing in event-log mode, which is why GetLog must check _logfile before touching it.
    ''' </summary>
    Private _registration As RegPlug

    ''' <summary>
    ''' Off by default, so nothing is persisted until EnableLogging(True); console echo happens
    ''' either way.
    ''' </summary>
    Private _LogEnable As Boolean = False



    ''' <summary>
    ''' The target is fixed here: with no Registration, AppName becomes the event source on the
    ''' local machine (".").
    ''' </summary>
    Sub New(ByVal AppName As String, Optional Registration As RegPlug = Nothing)
        If Registration Is Nothing Then
            _logfile = False
            _ELog = New EventLog("Application", ".", AppName)
        Else
            _logfile = True
            _registration = Registration
        End If
    End Sub
    Public Sub EnableLogging(ByVal Enable As Boolean)
        _LogEnable = Enable
    End Sub


    ''' <summary>
    ''' Returns True both when logging is disabled and when the write succeeds, and False only if
    ''' the file or event-log write throws.
    ''' </summary>
    Private Function Output(ByVal Message As String, ByVal EventType As EventLogEntryType, ByVal EventID As Integer, ByVal RawData As String) As Boolean
        Console.WriteLine(Message)
        If _LogEnable Then
            Try

                If _logfile Then
                    Dim Path As String = _registration._FileLocation + "\Log.txt"
                    ' Checked before File.Open because FileMode.Append creates a missing file, so
                    ' the header line is written only when the file is first created.
                    Dim FileExist As Boolean = File.Exists(Path)
                    Using st As StreamWriter =
                                New StreamWriter(File.Open(Path, FileMode.Append))
                        If Not FileExist Then
                            st.WriteLine("Start Error Log for today")
                        End If
                        ' Warning and audit entry types fall through to the generic prefix.
                        If EventType = EventLogEntryType.Information Then
                            st.WriteLine("Info Occured at " & Date.Now & " " & Message)
                        ElseIf EventType = EventLogEntryType.Error Then
                            st.WriteLine("Error Occured at " & Date.Now & " " & Message)
                        Else
                            st.WriteLine("Something Occured at " & Date.Now & " " & Message)
                        End If
                    End Using
                Else
                    ' RawData is attached as UTF-16 bytes with category 1; a Nothing RawData makes
                    ' GetBytes throw, so Output returns False.
                    Dim MessageAsByte As Byte() = System.Text.Encoding.Unicode.GetBytes(RawData)
                    _ELog.WriteEntry(Message, EventType, EventID, 1, MessageAsByte)
                End If
            Catch ex As Exception
                Return False
            End Try
        End If
        Return True
    End Function

    Public Function WriteEx(ByVal Ex As Exception, ByVal EventType As EventLogEntryType) As Boolean
        ' Logs only the stack trace, not the message, under fixed event ID 99.
        Return Output(Ex.StackTrace, EventType, 99, "")
    End Function

    Public Function WriteOut(ByVal Message As String, ByVal EventType As EventLogEntryType, ByVal EventID As Integer, ByVal RawData As String) As Boolean
        Return Output(Message, EventType, EventID, RawData)
    End Function

    Public Function WriteErrorOnly(ByVal Message As String, ByVal EventID As Integer) As Boolean
        Return Output(Message, EventLogEntryType.Error, EventID, "")
    End Function

    Public Function WriteInfomationOnly(ByVal Message As String, ByVal EventID As Integer) As Boolean
        Return Output(Message, EventLogEntryType.Information, EventID, "")
    End Function

    Public Function WriteConsoleMessage(ByVal Message As String) As Boolean
        Return Output(Message, EventLogEntryType.Information, 102, "")
    End Function

    Public Sub PrintLog()
        Console.WriteLine(GetLog())
    End Sub

    ''' <summary> The text of Log.txt, or Nothing when entries go to the event log or no file exists yet. </summary>
    Public Function GetLog() As String
        ' AndAlso keeps _registration, which is Nothing in event-log mode, from being
        ' dereferenced.
        If _logfile AndAlso File.Exists(_registration._FileLocation + "\Log.txt") Then
            Return File.ReadAllText(_registration._FileLocation + "\Log.txt")
        End If
        Return Nothing
    End Function
    Public Sub UpdateLogWriter(ByVal strIn As String, ByVal pos As Integer)
        If Not (pos = 0 Or pos = 1 Or pos = 2 Or pos = 3 Or pos = 4) Then
            Exit Sub
        End If
        Dim stringIN As String
        Dim posIN As Integer
        stringIN = strIn
        posIN = pos
    End Sub

End Class
