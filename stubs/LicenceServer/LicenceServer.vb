' Stand-in for the licence activation server (activation1-3.licensing.example:8000, and the user
' lookup LicencePlug makes on 127.0.0.1:8000). It decrypts each request with the library's
' Encryption, as the real server must to read it, and always refuses: every request it can read is
' answered with the encrypted "False". It never grants a licence and makes no key.
' Usage: mono LicenceServer.exe [address, default 127.0.0.1] [port, default 8000]
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports FenteTia

Module LicenceServer

    Sub Main(args() As String)
        Dim listener As New TcpListener(IPAddress.Parse(If(args.Length > 0, args(0), "127.0.0.1")), If(args.Length > 1, CInt(args(1)), 8000))
        listener.Start()
        Console.WriteLine("Listening")
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                stream.ReadTimeout = 5000
                Try
                    ' A request is "$" & Encrypt(fields joined by "*") & vbCr.
                    Dim request As New StringBuilder
                    Dim c As Integer = stream.ReadByte()
                    While c <> -1 AndAlso c <> 13
                        request.Append(ChrW(c))
                        c = stream.ReadByte()
                    End While
                    Dim body As String = request.ToString().TrimStart("$"c)
                    ' RegPlug and SMSPlug key on the day of the month (UTC), LicencePlug on today's date.
                    Dim key As String = DateTime.UtcNow.Day
                    Dim fields As String = Encryption.Decrypt(body, key)
                    If fields Is Nothing Then
                        key = Date.Today
                        fields = Encryption.Decrypt(body, key)
                    End If
                    If fields Is Nothing Then
                        Console.WriteLine("Unreadable request")
                    Else
                        Dim f() As String = fields.Split("*"c)
                        Console.WriteLine("Refused request " & f(0) & " from " & f(1))
                        Dim reply() As Byte = Encoding.ASCII.GetBytes("$" & Encryption.Encrypt("False", key) & vbCrLf)
                        stream.Write(reply, 0, reply.Length)
                    End If
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            End Using
        Loop
    End Sub

End Module
