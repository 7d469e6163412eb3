' Stand-in for the SMS service SMSPlug talks to (activation1.sms-service.example:8000). Each
' request is "$" & Encrypt("9*user*password*number*message*", day of the month) & vbCr on a
' connection the client keeps open. The user and password are checked against the users file
' (lines "user,password,balance"); a wrong login is answered with the encrypted "False" and the
' connection closed. Number "0" with message "0" asks for the balance; any other request is "sent"
' by appending "user<TAB>number<TAB>message" to the outbox file and costs one credit. Both are
' answered with the user's balance. Given PAUSE (milliseconds), each answer is written in two halves
' that far apart, as a slow network may deliver it.
' Usage: mono SmsService.exe ADDRESS PORT USERSFILE OUTBOXFILE [PAUSE]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports FenteTia

Module SmsService
    Private Users As New Dictionary(Of String, String())
    Private Outbox As String
    Private Pause As Integer = 0

    Sub Main(args() As String)
        For Each line As String In File.ReadAllLines(args(2))
            If line.Contains(",") Then Users(line.Split(","c)(0)) = line.Split(","c)
        Next
        Outbox = args(3)
        If args.Length > 4 Then Pause = CInt(args(4))
        Dim listener As New TcpListener(IPAddress.Parse(args(0)), CInt(args(1)))
        listener.Start()
        Console.WriteLine("Listening")
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim request As New StringBuilder
            Dim c As Integer = stream.ReadByte()
            While c <> -1
                If c <> 13 Then
                    request.Append(ChrW(c))
                ElseIf Not Answer(stream, request.ToString().TrimStart("$"c)) Then
                    Exit While
                Else
                    request.Clear()
                End If
                c = stream.ReadByte()
            End While
        End Using
    End Sub

    ''' <summary> Answers one request; False when the connection is to be closed. </summary>
    Private Function Answer(stream As NetworkStream, body As String) As Boolean
        Dim key As String = DateTime.UtcNow.Day
        Dim fields As String = Encryption.Decrypt(body, key)
        If fields Is Nothing Then
            Console.WriteLine("Unreadable request")
            Return False
        End If
        Dim f() As String = fields.Split("*"c)
        Dim reply As String
        SyncLock Users
            If f.Length < 5 OrElse Not Users.ContainsKey(f(1)) OrElse Users(f(1))(1) <> f(2) Then
                reply = "False"
            ElseIf f(3) = "0" And f(4) = "0" Then
                reply = Users(f(1))(2)
            Else
                File.AppendAllText(Outbox, f(1) & vbTab & f(3) & vbTab & f(4) & vbLf)
                Users(f(1))(2) = CInt(Users(f(1))(2)) - 1
                reply = Users(f(1))(2)
            End If
        End SyncLock
        Console.WriteLine("Request " & f(0) & " from " & f(1) & ": " & reply)
        Dim b() As Byte = Encoding.ASCII.GetBytes("$" & Encryption.Encrypt(reply, key) & vbCrLf)
        If Pause > 0 Then
            stream.Write(b, 0, b.Length \ 2)
            Thread.Sleep(Pause)
            stream.Write(b, b.Length \ 2, b.Length - b.Length \ 2)
        Else
            stream.Write(b, 0, b.Length)
        End If
        Return reply <> "False"
    End Function

End Module
