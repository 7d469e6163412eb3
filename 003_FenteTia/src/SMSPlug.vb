Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class SMSPlug
    Private _ServerNetworkStream As NetworkStream
    Private _ServerConnected As Boolean = False
    Private _ServertcpClient As New TcpClient
    Private _ServerAddress As String = "activation1.sms-service.example"
    Private _ServerPort As String = 8000

    Private _Username As String = ""
    Private _Password As String = ""

    ''' <summary>
    ''' Untyped run flag shared by caller and worker: ConnectButton and Close clear it, and the
    ''' worker clears it after a failed connect or a rejected or unreadable reply.
    ''' </summary>
    Dim MeRunning = False
    ''' <summary>
    ''' ConnectButton replaces this with a new thread on each start, and ServerRun loops only while
    ''' it runs on the thread held here.
    ''' </summary>
    Private Thread As New Threading.Thread(Sub()
                                               ServerRun()
                                           End Sub)

    ''' <summary>
    ''' Called with 'Connected', 'Disconnected', 'Login Invalid' or 'Other Error', or with an empty
    ''' status and a decrypted reply; it is invoked without a Nothing check, so it must be set
    ''' before ConnectButton.
    ''' </summary>
    Public Property StatusUpdate As Action(Of String, String)

    ''' <summary>
    ''' Callers add from their own threads while the worker removes, so every access holds
    ''' _MessageQueLock.
    ''' </summary>
    Private _MessageQue As New List(Of SMSMessage)
    Private _MessageQueLock As New Object

    Public Sub New()
        Thread.IsBackground = True
    End Sub

    Public Sub SetCreds(_user As String, _pass As String)
        _Username = _user
        _Password = _pass
    End Sub

    Public Sub SendMessage(Number As String, Message As String)
        SyncLock _MessageQueLock
            _MessageQue.Add(New SMSMessage(Number, Message))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Queues a record whose number and text are both '0'; it goes out like any other message.
    ''' </summary>
    Public Sub RequestBalance()
        SyncLock _MessageQueLock
            _MessageQue.Add(New SMSMessage("0", "0"))
        End SyncLock
    End Sub

    ''' <summary>
    ''' When stopped it queues a balance request, sets the flag and starts a new worker, returning
    ''' True; when running it only clears the flag and returns False, and the worker disconnects at
    ''' its next loop check.
    ''' </summary>
    Public Function ConnectButton() As Boolean
        Try
            If MeRunning = True Then
                MeRunning = False
            Else
                RequestBalance()
                MeRunning = True
                Thread = New Threading.Thread(Sub() ServerRun())
                Thread.Start()
            End If
        Catch ex As Exception
            Return False 'Unable to set RunServer status
        End Try
        Return MeRunning
    End Function

    Public Sub Close()
        MeRunning = False
    End Sub

    ''' <summary>
    ''' Returns 'True' after opening a new client and stream, otherwise the error text, with the
    ''' stream left Nothing when it is not readable and writable.
    ''' </summary>
    Private Function Server_Connect(Port As Integer) As String
        Try
            _ServertcpClient = New TcpClient
            _ServertcpClient.Connect(_ServerAddress, Port)
            _ServerNetworkStream = _ServertcpClient.GetStream()
            If Not _ServerNetworkStream.CanWrite Or Not _ServerNetworkStream.CanRead Then
                _ServertcpClient.Close()
                _ServerNetworkStream = Nothing
                Return "Could not write to stream."
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
        Return "True"
    End Function

    ''' <summary>
    ''' With no stream it connects; with one it calls ServerProcessStream each pass. A connection
    ''' dropped there leaves the stream Nothing, so the next pass reconnects, but a failed connect
    ''' stops the worker and returns the error, so the caller must start it again.
    ''' </summary>
    Private Function ServerRun() As String
        While MeRunning = True And Threading.Thread.CurrentThread Is Thread
            Try
                If _ServerNetworkStream IsNot Nothing Then
                    Dim ret As Object = ServerProcessStream()
                    If ret <> "No data to read." Then
                        Console.WriteLine(ret)
                    End If
                Else 'Try to connect
                    If MeRunning = True Then
                        Dim ConnectResult As String = Server_Connect(_ServerPort)
                        Select Case ConnectResult
                            Case "True"
                                _ServerConnected = True
                                ' Disconnected is reported before Connected on every successful
                                ' connect, reconnects included.
                                StatusUpdate.Invoke("Disconnected", "")
                                StatusUpdate.Invoke("Connected", "")

                            Case "False"
                                StatusUpdate.Invoke("Disconnected", "")
                                Return "Failed to connect to server"
                            Case Else
                                StatusUpdate.Invoke("Disconnected", "")
                                MeRunning = False
                                Return ConnectResult
                        End Select
                    Else
                        StatusUpdate.Invoke("Disconnected", "")
                        _ServertcpClient.Close()
                        _ServerNetworkStream = Nothing
                    End If
                End If
            Catch ex As Exception
                ' An exception here, such as one from StatusUpdate, ends the worker without the
                ' closing steps below.
                Console.WriteLine("Try: " & ex.Message)
                Return (ex.Message)
            End Try
        End While
        ' A thread that a new one has replaced leaves the connection to it.
        If Threading.Thread.CurrentThread IsNot Thread Then Return "False"
        StatusUpdate.Invoke("Disconnected", "")
        _ServertcpClient.Close()
        _ServerNetworkStream = Nothing
        Return "False"
    End Function

    ''' <summary>
    ''' One pass sends at most one queued message, then handles any waiting reply or sleeps a
    ''' second, so three queued messages with no replies go out about one per second.
    ''' </summary>
    Private Function ServerProcessStream()
        Try
            ' A connection the server has closed is ready to read with nothing to read.
            If Not OTSNetwork.IsConnected(_ServertcpClient) Then Throw New IOException("The server closed the connection.")
            SyncLock _MessageQueLock
                If _MessageQue.Count > 0 Then
                    Dim b() As Byte = {}
                    Dim Number As String = _MessageQue(0).Number
                    Dim Message As String = _MessageQue(0).Message
                    ' The second argument is the UTC day of the month, 1 to 31, and replies are
                    ' decrypted with the same value; a '*' inside any field shifts the fields
                    ' after it.
                    b = System.Text.ASCIIEncoding.ASCII.GetBytes("$" & Encryption.Encrypt("9*" & _Username & "*" & _Password & "*" & Number & "*" & Message & "*", DateTime.UtcNow.Day) & vbCr)
                    _ServerNetworkStream.Write(b, 0, b.Length)
                    ' Removed only after Write returns, so a message whose write throws stays
                    ' first and goes out after the reconnect.
                    _MessageQue.RemoveAt(0)
                End If
            End SyncLock

            If _ServerNetworkStream.DataAvailable Then
                Dim myReadBuffer As Byte, myCompleteMessage As [String], numberOfBytesRead As Integer
                Dim RetMessages() As String = Nothing
                ' 100001 bytes; reading stops at 100000 so the write after the loop stays inside.
                Dim myData(100000) As Byte
                _ServerNetworkStream.ReadTimeout = 5000
                numberOfBytesRead = 0
                ' Incoming message may be larger than the buffer size.
                If _ServerNetworkStream IsNot Nothing Then
                    Do
                        If numberOfBytesRead >= myData.Length - 1 Then
                            Exit Do
                        End If
                        myReadBuffer = 0
                        ' An answer is read to its line end, which may come in a later segment.
                        If _ServerNetworkStream.DataAvailable OrElse myData(numberOfBytesRead - 1) <> 10 Then myReadBuffer = _ServerNetworkStream.ReadByte()
                        ' Reading ends when nothing waits and the last byte was a line feed, or on
                        ' a zero byte. A reply '$xyz' CR LF arriving as '$xy' then 'z' CR LF
                        ' blocks after 'y' until the rest comes; if it never does, ReadByte throws
                        ' after five seconds and the connection is dropped.
                        If myReadBuffer = 0 Then
                            Exit Do
                        End If
                        myData(numberOfBytesRead) = myReadBuffer
                        numberOfBytesRead += 1

                    Loop
                    myData(numberOfBytesRead) = 1
                Else 'Stream was closed, throw stream terminated exception
                    Return "Stream was closed forcefully"
                End If
                If numberOfBytesRead > 0 Then
                    myCompleteMessage = System.Text.ASCIIEncoding.ASCII.GetString(myData, 0, numberOfBytesRead)
                    RetMessages = Strings.Split(myCompleteMessage, vbCrLf)
                    Console.WriteLine(RetMessages(0))
                    If RetMessages(0).Length > 0 Then
                        ' Every '$' line in one read is handled, so several answers each reach
                        ' StatusUpdate.
                        For Each message In RetMessages
                            Dim RetMessage As String = Nothing
                            If InStr(message, "$") = 1 Then 'Message is encrypted
                                Dim splitstring() = message.Split(vbCr)
                                splitstring(0) = RemoveFirst(splitstring(0))
                                RetMessage = Encryption.Decrypt(splitstring(0), DateTime.UtcNow.Day)
                                ' An empty result also equals Nothing in Visual Basic; this case
                                ' and the 'False' answer below both stop the worker.
                                If RetMessage = Nothing Then
                                    Console.WriteLine("Decrypt Failed")
                                    StatusUpdate.Invoke("Other Error", "0")
                                    MeRunning = False
                                    Return "Message returned was invalid."
                                End If
                                If RetMessage = "False" Then
                                    Console.WriteLine("Auth Failed")
                                    StatusUpdate.Invoke("Login Invalid", "0")
                                    MeRunning = False
                                    Return "Username and/or Password is invalid."
                                Else
                                    Console.WriteLine("User Data:")
                                    Console.WriteLine(RetMessage)
                                    StatusUpdate.Invoke("", RetMessage)
                                End If
                            End If
                        Next
                        RetMessages = Nothing
                    End If
                End If
            Else
                Threading.Thread.Sleep(1000)
            End If
        Catch ex As Exception
            ' The connection is dropped, so that ServerRun connects again and sends the queue.
            _ServertcpClient.Close()
            _ServerNetworkStream = Nothing
            Return ex.Message
        End Try
        Return "No data to read."
    End Function

    ''' <summary>
    ''' Drops the first character, as '$abc' to 'abc'; empty or Nothing gives an empty string.
    ''' </summary>
    Public Function RemoveFirst(ByVal myString As String) As Object
        If myString <> String.Empty Then
            Return myString.Remove(0, 1)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' One queued outgoing entry of destination number and text.
    ''' </summary>
    Public Class SMSMessage
        Public Number As String
        Public Message As String
        Public Sub New(_Number As String, _Message As String)
            Number = _Number
            Message = _Message
        End Sub
    End Class
End Class
