Imports System.Collections.Concurrent
Imports FenteTia

Public Class SmsPlugTests

    <Fact>
    Public Sub MessagesAndBalanceGoThroughTheServiceAndAWrongLoginIsRefused()
        ' A fresh folder under the temp directory keeps this run's user list and outbox apart from
        ' any other run, and the Finally block deletes it with everything in it.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(dir)
        ' The single user line ends in 5, and that is the balance reported right after login
        ' ("|5"); one sent message later it reads 4.
        File.WriteAllText(Path.Combine(dir, "users.txt"), "alice,pw,5" & vbLf)
        Dim outbox As String = Path.Combine(dir, "outbox.txt")
        ' The arguments are address, port, user file and outbox, with both paths in quotes so a
        ' temp path containing spaces stays one argument each.
        Dim args As String = "127.0.0.2 8000 """ & Path.Combine(dir, "users.txt") & """ """ & outbox & """"
        Dim server As Process = StandIns.Start("SmsService.exe", args)
        Try
            Dim updates As New BlockingCollection(Of String)
            Dim sms As New SMSPlug()
            ' Each callback is queued as "status|value", so Expect can take the updates in the
            ' order they were raised.
            sms.StatusUpdate = Sub(status, value) updates.Add(status & "|" & value)
            sms.SetCreds("alice", "pw")
            Assert.True(sms.ConnectButton())
            Expect(updates, "Disconnected|", "Connected|", "|5")
            sms.SendMessage("0400111222", "Race starts at 10")
            ' Both answers may arrive in one read; each is reported.
            sms.RequestBalance()
            Expect(updates, "|4", "|4")
            Assert.Equal("alice" & vbTab & "0400111222" & vbTab & "Race starts at 10" & vbLf, File.ReadAllText(outbox))

            ' The service goes away; a message written meanwhile waits, and Connect, pressed once the
            ' service is back (now answering in two segments), sends it.
            StandIns.Stop(server)
            sms.SendMessage("0400111222", "Race starts at 11")
            Expect(updates, "Disconnected|")
            ' The server object is replaced here, so the Finally block stops this second process.
            server = StandIns.Start("SmsService.exe", args & " 1500")
            Assert.True(sms.ConnectButton())
            Expect(updates, "Disconnected|", "Connected|", "|4", "|4")
            Assert.Equal("alice" & vbTab & "0400111222" & vbTab & "Race starts at 11", File.ReadAllLines(outbox)(1))
            sms.Close()
            Expect(updates, "Disconnected|")

            Dim refused As New SMSPlug()
            refused.StatusUpdate = Sub(status, value) updates.Add(status & "|" & value)
            refused.SetCreds("alice", "wrong")
            refused.ConnectButton()
            refused.SendMessage("0400111222", "not sent")
            ' The wrong password still connects first; after "Login Invalid|0" the plug
            ' disconnects, and the message sent afterwards never reaches the outbox, which keeps
            ' its two lines.
            Expect(updates, "Disconnected|", "Connected|", "Login Invalid|0", "Disconnected|")
            Assert.Equal(2, File.ReadAllLines(outbox).Length)
        Finally
            ' The check skips Stop when the process has already ended.
            If Not server.HasExited Then StandIns.Stop(server)
            Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>
    ''' Takes one update per expected string, in order, waiting up to 8000 ms for each; a timeout
    ''' fails with the missing text, and updates left over in the queue are not checked.
    ''' </summary>
    Private Sub Expect(updates As BlockingCollection(Of String), ParamArray expected() As String)
        For Each e As String In expected
            Dim got As String = Nothing
            Assert.True(updates.TryTake(got, 8000), "no status update, expected " & e)
            Assert.Equal(e, got)
        Next
    End Sub
End Class
