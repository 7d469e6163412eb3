Imports FenteTia

Public Class LicensingTests

    <Fact>
    Public Sub OnlineActivationAndUserLookupGetTheServersRefusal()
        Dim reg As New RegPlug("DisplayManager")
        ' A blank password is refused with this message before any server is contacted.
        Assert.Equal("Username and/or Password cannot be blank", reg.GetLicence("alice", ""))
        ' All three activation servers refuse the connection.
        Assert.Contains("error code Cobalt", reg.GetLicence("alice", "secret"))
        Dim server As Process = StandIns.Start("LicenceServer.exe", "127.0.0.1 8000")
        Dim saved As TextWriter = Console.Out
        Dim output As New StringWriter()
        Try
            ' With a server answering, the refusal comes back as its own message.
            Assert.Equal("Username and/or Password is invalid.", reg.GetLicence("alice", "secret"))
            ' GetUserSoftware reports the failed login on the console, so output is captured here
            ' and checked after the Finally has restored Console.Out.
            Console.SetOut(output)
            Assert.Null(New LicencePlug("alice").GetUserSoftware())
        Finally
            Console.SetOut(saved)
            StandIns.Stop(server)
        End Try
        Assert.Contains("Auth Failed", output.ToString())
    End Sub

    <Fact>
    Public Sub UserDataLoadsFromFoldersAndRoundTripsThroughItsString()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(Path.Combine(dir, "DisplayManager"))
        Try
            ' In the Count file, the first line is the licence count (2) and the second is the
            ' features value (5).
            File.WriteAllLines(Path.Combine(dir, "DisplayManager.Count"), {"2", "5"})
            ' The eight lines are read in order: user, PC key, product, key, expiry, a number, a
            ' second date and display name.
            File.WriteAllLines(Path.Combine(dir, "DisplayManager", "one.txt"), {"alice", "PC-1", "DisplayManager", "NOT-A-KEY", "2026-12-31", "30", "2026-12-01", "Alice Racing"})
            ' A three-line file is not a licence, so only one licence is loaded from the folder.
            File.WriteAllLines(Path.Combine(dir, "DisplayManager", "short.txt"), {"not", "a", "licence"})
            Dim plug As New LicencePlug("alice")
            Assert.True(plug.LoadUserData(dir))
            Dim product As LicencePlug.Software = Assert.Single(plug.User.Software)
            Assert.Equal("DisplayManager", product.SoftwareName)
            Assert.Equal(2, product.LicenceCount)
            Assert.Equal(5L, product.Features)
            Assert.Equal("PC-1", Assert.Single(product.Licences).PCKey)
            plug.User.Firstname = "Alice"
            plug.User.UserType = "Admin"

            Dim again As New LicencePlug("alice")
            ' Fields set after loading, such as Firstname and UserType, must survive
            ' ConvertToString followed by ConvertToUser.
            Assert.True(again.ConvertToUser(plug.ConvertToString()))
            Assert.Equal("Alice", again.User.Firstname)
            Assert.Equal("Admin", again.User.UserType)
            Dim copy As LicencePlug.Software = Assert.Single(again.User.Software)
            Assert.Equal(2, copy.LicenceCount)
            Dim licence As LicencePlug.SoftwareLicence = Assert.Single(copy.Licences)
            Assert.Equal(New Date(2026, 12, 31), licence.ExpiryDate)
            Assert.Equal("Alice Racing", licence.DisplayName)

            ' A server refusal message is not a user string, so ConvertToUser returns False.
            Assert.False(again.ConvertToUser("Username and/or Password is invalid."))
            ' A folder that does not exist makes LoadUserData return False.
            Assert.False(New LicencePlug("alice").LoadUserData(Path.Combine(dir, "missing")))
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub
End Class

''' <summary> Starts and stops the network stand-ins from stubs/, built beside the tests. </summary>
Friend Module StandIns
    Function Start(exe As String, args As String) As Process
        ' The executable is looked up in the folder of the test assembly.
        Dim file As String = Path.Combine(Path.GetDirectoryName(GetType(StandIns).Assembly.Location), exe)
        ' Started under mono with stdout redirected, so its first line can be read here.
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & file & """ " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim line As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadLineAsync()
        ' Waits up to 15 seconds for the first line; any other line or no line kills the process
        ' and fails the test.
        If Not line.Wait(15000) OrElse line.Result <> "Listening" Then
            [Stop](p)
            Throw New Exception(exe & " did not start")
        End If
        Return p
    End Function

    Sub [Stop](p As Process)
        ' Kill is followed by a wait of up to 5 seconds for the process to end.
        p.Kill()
        p.WaitForExit(5000)
    End Sub
End Module
