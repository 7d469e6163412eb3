' Stand-in for the track records server that TrackRecords' From Server and To Server dialogs use.
'   RecordsServer.exe address port usersfile recordsfolder
' usersfile holds one "user,password" a line; each user's records are the file user.csv in
' recordsfolder. Every request and reply is "$" + Encryption.Encrypt(text, Date.Now as text) + CR:
'   "1*user*password"  -> the user's records, "There is no file in Directory." or "False"
'   "2*user*password"  -> "OK" or "False" (logs this connection in for uploading)
'   "3*user*records"   -> after a login as that user, replaces the user's records (no reply)
' "There was an error." answers a request that fails. "Closed" is printed as a connection ends.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module RecordsServer
    Dim Users As New Dictionary(Of String, String)
    Dim Folder As String

    Sub Main(args As String())
        For Each Line As String In IO.File.ReadAllLines(args(2))
            Dim UserLine As String() = Line.Split(","c)
            If UserLine.Length = 2 Then Users(UserLine(0)) = UserLine(1)
        Next
        Folder = args(3)
        Dim Listener As New TcpListener(IPAddress.Parse(args(0)), CInt(args(1)))
        Listener.Start()
        Console.WriteLine("Listening on " & args(0) & ":" & args(1))
        Do
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            Dim Worker As New Threading.Thread(Sub() Serve(Client))
            Worker.IsBackground = True
            Worker.Start()
        Loop
    End Sub

    Sub Serve(Client As TcpClient)
        Dim LoggedIn As String = Nothing
        Using Client
            Dim Stream As NetworkStream = Client.GetStream()
            Dim Reader As New IO.BufferedStream(Stream)
            Dim Frame As New StringBuilder
            Do
                Dim b As Integer = Reader.ReadByte()
                If b = -1 Then Exit Do
                If b <> 13 Then
                    Frame.Append(ChrW(b))
                    Continue Do
                End If
                Dim Text As String = Frame.ToString()
                Frame.Clear()
                If Not Text.StartsWith("$") Then Continue Do
                ' The key is the sender's Date.Now as text, so the second before is tried too.
                Dim Order As String = Decrypt(Text.Substring(1), Date.Now)
                If Order Is Nothing Then Order = Decrypt(Text.Substring(1), Date.Now.AddSeconds(-1))
                If Order Is Nothing Then
                    Reply(Stream, "False")
                    Continue Do
                End If
                Dim Parts As String() = Order.Split({"*"c}, 3)
                Try
                    Dim UserFile As String = IO.Path.Combine(Folder, Parts(1) & ".csv")
                    Select Case Parts(0)
                        Case "1"
                            If Not Valid(Parts) Then
                                Reply(Stream, "False")
                            ElseIf Not IO.File.Exists(UserFile) Then
                                Reply(Stream, "There is no file in Directory.")
                            Else
                                Reply(Stream, IO.File.ReadAllText(UserFile))
                            End If
                        Case "2"
                            LoggedIn = If(Valid(Parts), Parts(1), Nothing)
                            Reply(Stream, If(LoggedIn Is Nothing, "False", "OK"))
                        Case "3"
                            If Parts(1) = LoggedIn Then
                                IO.File.WriteAllText(UserFile, Parts(2))
                            Else
                                Reply(Stream, "False")
                            End If
                    End Select
                Catch ex As Exception
                    Reply(Stream, "There was an error.")
                End Try
            Loop
        End Using
        Console.WriteLine("Closed")
    End Sub

    Function Valid(Parts As String()) As Boolean
        Return Parts.Length = 3 AndAlso Users.ContainsKey(Parts(1)) AndAlso Users(Parts(1)) = Parts(2)
    End Function

    ''' <summary>
    ''' The caller decrypts with its own Date.Now as soon as the reply arrives, so a reply is not
    ''' made in the last part of a second.
    ''' </summary>
    Sub Reply(Stream As NetworkStream, Text As String)
        If Date.Now.Millisecond > 700 Then Threading.Thread.Sleep(1010 - Date.Now.Millisecond)
        Dim Data As Byte() = Encoding.ASCII.GetBytes("$" & Encrypt(Text, Date.Now) & vbCrLf)
        Stream.Write(Data, 0, Data.Length)
    End Sub
End Module
