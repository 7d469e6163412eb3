' A short example of the library as a caller uses it: encryption, an INI file, lap times, feature
' flags, and an SMS sent through SMSPlug. Run it against the stand-ins (see README.md):
'   bash stubs/run.sh mono 003_FenteTia/example/bin/Debug/net48/Example.exe
Imports System.Collections.Concurrent
Imports System.IO
Imports FenteTia

Module Example

    Sub Main()
        Dim secret As String = Encryption.Encrypt("Track record 00:52.318", "2026-12-15")
        Console.WriteLine("Encrypted: " & secret)
        Console.WriteLine("Decrypted: " & Encryption.Decrypt(secret, "2026-12-15"))

        ' GetString reads the file afresh, so it returns the value just written; "none" comes back
        ' only if the key is absent.
        Dim iniPath As String = Path.Combine(Path.GetTempPath(), "example.ini")
        Dim settings As New INI(iniPath)
        settings.WriteString("Track", "Name", "Oran Park")
        Console.WriteLine("INI Track/Name: " & settings.GetString("Track", "Name", "none"))
        ' Deleting the file lets a rerun start from an empty INI.
        File.Delete(iniPath)

        Dim start As New Date(2026, 12, 15, 10, 0, 0, 0)
        Dim lapOne As String = OTSTime.DatesToLaptime(start, start.AddMilliseconds(52318))
        Dim lapTwo As String = OTSTime.DatesToLaptime(start, start.AddMilliseconds(51907))
        Console.WriteLine("Laps: " & lapOne & " and " & lapTwo & ", start " & OTSTime.DateToHHMMSS000(start))
        Console.WriteLine("Faster: " & New LapTimePlug().ReturnFaster("00:" & lapOne, "00:" & lapTwo))

        Dim flags() As Boolean = CommonUses.FunctionNumberToBool(5)
        Console.WriteLine("Features of 5: " & String.Join(",", flags.Take(4)))

        Dim updates As New BlockingCollection(Of String)
        Dim sms As New SMSPlug()
        ' Each status and value are joined and queued, so the loop below can wait for them with a
        ' timeout.
        sms.StatusUpdate = Sub(status, value) updates.Add(status & value)
        sms.SetCreds("demo", "secret")
        sms.ConnectButton()
        sms.SendMessage("0400111222", "Race 3 starts at 10:30")
        Dim update As String = Nothing
        Dim balances As Integer = 0
        ' TryTake returns False after 10000 ms with nothing queued, so the loop ends on a
        ' 10-second silence or after two numeric updates. Updates "OK", "12", "11" print three
        ' lines and stop.
        While balances < 2 AndAlso updates.TryTake(update, 10000)
            Console.WriteLine("SMS status: " & update)
            If IsNumeric(update) Then balances += 1
        End While
        sms.Close()
    End Sub

End Module
