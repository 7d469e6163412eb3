Imports FenteTia

Public Class StartTests

    ''' <summary>
    ''' The folder of the assembly defining Display_Manager.Form1 serves as the working directory
    ''' for DisplayManager.exe and as the value AppDir must hold in update.ini.
    ''' </summary>
    Private Shared Function ProgramFolder() As String
        Return Path.GetDirectoryName(GetType(Display_Manager.Form1).Assembly.Location)
    End Function

    Private Shared Function WindowTitles() As String
        ' "xwininfo -root -tree" lists every X window with its title; the output is read to the
        ' end before WaitForExit so a full pipe cannot stall the child.
        Using p As Process = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    <Fact>
    Public Sub SplashWritesUpdateIniCopiesTheUpdaterAndOpensRegistration()
        ' RegPlug's file location is given with backslashes, so they are turned into forward
        ' slashes to form a path this Unix file system can use.
        Dim licenceFolder As String = New RegPlug("DisplayManager")._FileLocation.Replace("\", "/")
        ' The three files are deleted first, so finding them afterwards shows that this run of the
        ' program wrote or copied them.
        If Directory.Exists(licenceFolder) Then
            For Each f As String In {"update.ini", "AutoUpdater.exe", "Ionic.Utils.Zip.dll"}
                File.Delete(Path.Combine(licenceFolder, f))
            Next
        End If
        ' Registration windows of this test process may be listed already: count the program's own.
        Dim before As Integer = Split(WindowTitles(), "DisplayManager Registration").Length
        Dim start As New ProcessStartInfo("mono", "DisplayManager.exe") With {.WorkingDirectory = ProgramFolder(), .UseShellExecute = False}
        ' MONO_IOMAP=all makes Mono map Windows-style paths and letter case onto the file system.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using program As Process = Process.Start(start)
            Try
                Dim deadline As Date = Date.Now.AddSeconds(30)
                ' The loop polls every 250 ms for up to 30 s until the title count rises.
                While Split(WindowTitles(), "DisplayManager Registration").Length = before AndAlso Date.Now < deadline
                    Threading.Thread.Sleep(250)
                End While
                ' Exactly one new Registration window is expected, not merely one or more.
                Assert.Equal(before + 1, Split(WindowTitles(), "DisplayManager Registration").Length)
                ' The splash has closed itself and the program goes on with the Registration window.
                Assert.DoesNotContain("""SplashScreen""", WindowTitles())
                Assert.False(program.HasExited)
            Finally
                ' Killing the program in Finally keeps a failed assert from leaving it running.
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
        ' update.ini is read only after the program is gone; AppDir is compared after the same
        ' slash conversion, since it may be stored with backslashes.
        Dim ini As New INI(Path.Combine(licenceFolder, "update.ini"))
        Assert.Equal(ProgramFolder(), ini.GetString("Updates", "AppDir", "").Replace("\", "/"))
        Assert.Equal("DisplayManager", ini.GetString("Updates", "Process", ""))
        Assert.True(File.Exists(Path.Combine(licenceFolder, "AutoUpdater.exe")))
        Assert.True(File.Exists(Path.Combine(licenceFolder, "Ionic.Utils.Zip.dll")))
    End Sub
End Class

Public Class RegistrationTests

    ''' <summary>Clicks Activate and returns the message the window answers with.</summary>
    Private Shared Function Activate(window As Display_Manager.RegisterApp) As String
        ' The watch is set up before the click, so a box that opens during PerformClick is still
        ' caught.
        Dim box As Modal = Modal.WatchNext()
        window.ActivateBTN.PerformClick()
        box.Wait()
        ' The activation thread gives the inputs back before the window may close.
        Dim deadline As Date = Date.Now.AddSeconds(10)
        ' Application.DoEvents keeps pumping messages while waiting up to 10 s for ActivateBTN to
        ' be enabled again; an enabled UsernameTB then confirms the inputs were handed back.
        While Not window.ActivateBTN.Enabled AndAlso Date.Now < deadline
            Application.DoEvents()
        End While
        Assert.True(window.UsernameTB.Enabled)
        Return box.Text
    End Function

    <Fact>
    Public Sub BlankAndRefusedLoginsGiveTheirMessages()
        Using window As New Display_Manager.RegisterApp With {.Registration = New RegPlug("DisplayManager")}
            window.Show()
            ' Both boxes are still empty at this point, so no server is running yet when the
            ' blank-input message is expected.
            Assert.Contains("Username and/or Password cannot be blank", Activate(window))
            window.UsernameTB.Text = "alice"
            window.PasswordTB.Text = "secret"
            Dim server As Process = StandIns.Start("LicenceServer.exe", "127.0.0.1 8000")
            Try
                Assert.Contains("Username and/or Password is invalid.", Activate(window))
            Finally
                StandIns.Stop(server)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OfflineActivationShowsThisMachinesIdAndRefusesAnInvalidFile()
        Dim registration As New RegPlug("DisplayManager")
        Using window As New Display_Manager.RegisterApp With {.Registration = registration}
            window.Show()
            window.OfflineBTN.PerformClick()
            ' DoEvents lets the offline window open; Single then fails if there is no such form or
            ' more than one.
            Application.DoEvents()
            Dim offline As Display_Manager.OfflineActivation = Application.OpenForms.OfType(Of Display_Manager.OfflineActivation)().Single()
            Assert.Equal(registration.ReturnID(), offline.ActivationKeyTB.Text)
            ' The ID must be five groups of five word characters joined by hyphens.
            Assert.Matches("^\w{5}(-\w{5}){4}$", offline.ActivationKeyTB.Text)
            offline.Close()
        End Using
        Dim notALicence As String = Path.GetTempFileName()
        ' Three plain lines are not a licence, and loading them must return False.
        File.WriteAllLines(notALicence, {"one", "two", "three"})
        Assert.False(registration.LoadOfflineLicenceFile(notALicence))
        File.Delete(notALicence)
    End Sub
End Class
