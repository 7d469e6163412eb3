Imports System.IO.Compression
Imports System.Reflection
Imports System.Reflection.Emit
Imports AutoUpdater

''' <summary>
''' Drives the Updater window against the update server stand-in (stubs/UpdateServer) on 127.0.0.1.
''' Each test has its own product, named at random, in a temp app folder: the only processes it
''' stops are the ones it started there.
''' </summary>
Public Class UpdaterTests
    Implements IDisposable

    ''' <summary>
    ''' "Dm" plus eight hex characters of a new GUID names the product, its exe and library, and
    ''' every folder below; xUnit builds a new instance for each test, so each test gets its own.
    ''' </summary>
    Private ReadOnly _Proc As String = "Dm" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly _Root As String = Path.Combine(Path.GetTempPath(), _Proc)
    Private ReadOnly _AppDir As String = Path.Combine(_Root, "app")
    Private ReadOnly _StartDir As String = Path.Combine(_Root, "start")
    ''' <summary>
    ''' The served site holds versions.txt and a versions folder of zips under site\&lt;product&gt;;
    ''' the server is given the site folder itself.
    ''' </summary>
    Private ReadOnly _SiteDir As String = Path.Combine(_Root, "site", _Proc)
    ''' <summary>
    ''' The updater's own update.ini with the Settings section is kept here, as the last test reads
    ''' it back.
    ''' </summary>
    Private ReadOnly _SettingsDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Northwind Race Systems", _Proc)
    ''' <summary>
    ''' True only when this test created the parent folder, in which case Dispose removes that
    ''' parent rather than just the product folder.
    ''' </summary>
    Private _MadeSettingsFolder As Boolean
    Private ReadOnly _Server As Process
    ''' <summary>
    ''' A WinForms timer ticks only while messages are pumped, which a message box's own modal loop
    ''' does, so boxes are closed even while a click is blocked on one.
    ''' </summary>
    Private ReadOnly _Closer As New Timer With {.Interval = 100}
    Private ReadOnly _Messages As New List(Of String)
    ''' <summary>
    ''' This is the library's Started method, which WriteProgram's emitted Main calls.
    ''' </summary>
    Private _Started As MethodInfo

    Public Sub New()
        Directory.CreateDirectory(_StartDir)
        Directory.CreateDirectory(Path.Combine(_SiteDir, "versions"))
        ' The library must exist before any program is written, since each program's IL refers to
        ' _Started.
        WriteLibrary()
        WriteProgram(_AppDir, "1.0.0.0")
        Dim script As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(UpdaterTests).Assembly.Location), "..", "..", "..", "..", "stubs", "UpdateServer", "update_server.py"))
        _Server = Process.Start(New ProcessStartInfo("python3", """" & script & """ """ & Path.Combine(_Root, "site") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The first line the script prints is taken as the port it listens on.
        Dim port As String = _Server.StandardOutput.ReadLine()
        ' update.ini as the splash writes it, with the key that points the updater at the stand-in.
        Dim ini As New INI(Path.Combine(_StartDir, "update.ini"))
        ini.WriteString("Updates", "AppDir", _AppDir)
        ini.WriteString("Updates", "Process", _Proc)
        ini.WriteString("Updates", "BaseWebAddress", "http://127.0.0.1:" & port & "/")
        ' A message box the window shows is closed at once, and its title kept.
        AddHandler _Closer.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         ' A form whose type is declared inside MessageBox is
                                         ' treated as a message box.
                                         If f.GetType().DeclaringType Is GetType(MessageBox) Then
                                             ' Titles are collected so tests can assert exactly
                                             ' which boxes appeared, e.g. {"Update Failed"}.
                                             _Messages.Add(f.Text)
                                             f.Close()
                                         End If
                                     Next
                                 End Sub
        _Closer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer stops first and the server is killed; then every process still running from
        ' the app folder, whether the test started it or the updater restarted it, is killed
        ' before the folders are deleted.
        _Closer.Dispose()
        _Server.Kill()
        For Each id As Integer In Running()
            Process.GetProcessById(id).Kill()
        Next
        Directory.Delete(_Root, True)
        If _MadeSettingsFolder Then
            ' This removes the parent folder, since this test made it.
            Directory.Delete(Path.GetDirectoryName(_SettingsDir), True)
        ElseIf Directory.Exists(_SettingsDir) Then
            Directory.Delete(_SettingsDir, True)
        End If
    End Sub

    ''' <summary>Writes &lt;product&gt;Lib.dll into the app folder: its Started() leaves the file "started" there.</summary>
    Private Sub WriteLibrary()
        Directory.CreateDirectory(_AppDir)
        ' Save access with _AppDir as the directory makes ab.Save write the dll into the app
        ' folder.
        Dim ab As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName(_Proc & "Lib"), AssemblyBuilderAccess.Save, _AppDir)
        Dim tb As TypeBuilder = ab.DefineDynamicModule(_Proc & "Lib", _Proc & "Lib.dll").DefineType("Lib", TypeAttributes.Public)
        Dim il As ILGenerator = tb.DefineMethod("Started", MethodAttributes.Public Or MethodAttributes.Static).GetILGenerator()
        ' The IL pushes the full marker path and an empty string, then calls
        ' File.WriteAllText(String, String), so Started() leaves an empty "started" file in the
        ' app folder whichever process calls it.
        il.Emit(OpCodes.Ldstr, Path.Combine(_AppDir, "started"))
        il.Emit(OpCodes.Ldstr, "")
        il.Emit(OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
        il.Emit(OpCodes.Ret)
        tb.CreateType()
        ab.Save(_Proc & "Lib.dll")
        ' Loading the saved file makes the programs' emitted call refer to the library on disk.
        _Started = Assembly.LoadFile(Path.Combine(_AppDir, _Proc & "Lib.dll")).GetType("Lib").GetMethod("Started")
    End Sub

    ''' <summary>
    ''' Writes &lt;folder&gt;\&lt;product&gt;.exe, a program of that file version that calls the library beside
    ''' it, as DisplayManager loads FenteTia.dll from its own folder, then only waits.
    ''' </summary>
    Private Sub WriteProgram(ByVal Folder As String, ByVal Version As String)
        Directory.CreateDirectory(Folder)
        Dim ab As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName(_Proc), AssemblyBuilderAccess.Save, Folder)
        ' The file-version attribute together with DefineVersionInfoResource puts the version into
        ' the resource that FileVersionInfo reads in AppVersion.
        ab.SetCustomAttribute(New CustomAttributeBuilder(GetType(AssemblyFileVersionAttribute).GetConstructor({GetType(String)}), {Version}))
        ab.DefineVersionInfoResource()
        Dim tb As TypeBuilder = ab.DefineDynamicModule(_Proc, _Proc & ".exe").DefineType("Program")
        Dim main As MethodBuilder = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static)
        Dim il As ILGenerator = main.GetILGenerator()
        ' Main calls Started, then Thread.Sleep(-1) (Ldc_I4_M1 pushes -1, an infinite wait), so
        ' the process stays alive until it is killed.
        il.Emit(OpCodes.Call, _Started)
        il.Emit(OpCodes.Ldc_I4_M1)
        il.Emit(OpCodes.Call, GetType(Threading.Thread).GetMethod("Sleep", {GetType(Integer)}))
        il.Emit(OpCodes.Ret)
        tb.CreateType()
        ab.SetEntryPoint(main)
        ab.Save(_Proc & ".exe")
    End Sub

    ''' <summary>Puts &lt;product&gt;_&lt;version&gt;.zip on the server: the program at that version, and any other entries.</summary>
    Private Sub PublishZip(ByVal Version As String, ParamArray OtherEntries() As String)
        ' Each version gets its own staging folder under _Root and an exe built with that file
        ' version.
        Dim staging As String = Path.Combine(_Root, Version)
        WriteProgram(staging, Version)
        Using zip As ZipArchive = ZipFile.Open(Path.Combine(_SiteDir, "versions", _Proc & "_" & Version & ".zip"), ZipArchiveMode.Create)
            ' The program sits at the archive root under the product's exe name, and it is always
            ' the first entry.
            zip.CreateEntryFromFile(Path.Combine(staging, _Proc & ".exe"), _Proc & ".exe")
            For Each name As String In OtherEntries
                ' Each extra entry holds just "x"; only its name matters, e.g. "../outside.txt"
                ' points outside the app folder and "data" collides with a folder.
                Using w As New StreamWriter(zip.CreateEntry(name).Open())
                    w.Write("x")
                End Using
            Next
        End Using
    End Sub

    Private Sub PublishVersions(ByVal Text As String)
        ' Tests write LF line endings; the published file always has CRLF.
        File.WriteAllText(Path.Combine(_SiteDir, "versions.txt"), Text.Replace(vbLf, vbCrLf))
    End Sub

    ''' <summary>The updater as started beside update.ini (or in a folder without one).</summary>
    Private Function StartUpdater(Optional ByVal StartDir As String = Nothing) As Updater
        Dim u As New Updater
        ' The private StartupPath field is set before Show, so the window's startup work looks for
        ' update.ini in that folder; DoEvents then lets it run.
        GetType(Updater).GetField("StartupPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(u, If(StartDir, _StartDir))
        u.Show()
        Application.DoEvents()
        Return u
    End Function

    ''' <summary>Ids of the processes running a program from this test's app folder.</summary>
    Private Function Running() As List(Of Integer)
        Dim ids As New List(Of Integer)
        ' Each /proc entry's cmdline is searched for the app folder path; entries with no readable
        ' cmdline, or whose name is not a number, are skipped by the empty Catch.
        For Each d As String In Directory.GetDirectories("/proc")
            Try
                If File.ReadAllText(d & "/cmdline").Contains(_AppDir) Then ids.Add(Integer.Parse(Path.GetFileName(d)))
            Catch ex As Exception
            End Try
        Next
        Return ids
    End Function

    Private Function AppVersion() As String
        ' FileVersion comes from the version resource that WriteProgram writes.
        Return FileVersionInfo.GetVersionInfo(Path.Combine(_AppDir, _Proc & ".exe")).FileVersion
    End Function

    <Fact>
    Public Sub StartShowsTheSoftwareAndItsVersion()
        ' An empty list gives the updater no versions to offer.
        PublishVersions("")
        Using u As Updater = StartUpdater()
            Assert.Equal("Software: " & _Proc, u.SoftwareLB.Text)
            Assert.Equal("Current Version: 1.0.0.0", u.CurrentLB.Text)
        End Using
    End Sub

    <Fact>
    Public Sub StartWithNoProductSaysSoAndCloses()
        Dim empty As String = Path.Combine(_Root, "empty")
        Directory.CreateDirectory(empty)
        Using u As Updater = StartUpdater(empty)
            ' The missing update.ini produces exactly one box, "Software not Found", and the
            ' window ends hidden.
            Assert.Equal({"Software not Found"}, _Messages)
            Assert.False(u.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CheckForUpdateListsTheVersionsAndSaysWhetherOneIsNewer()
        PublishVersions("Version 1.0.0.0 #" & vbLf & "First release." & vbLf & "Version 0.9.0.0" & vbLf & "Trial." & vbLf)
        Using u As Updater = StartUpdater()
            Assert.Equal("Version is the latest available", u.NewerLB.Text)
            PublishVersions("Version 1.1.0.0 #" & vbLf & "New screens." & vbLf & "Version 1.0.0.0 #" & vbLf & "First release." & vbLf & "Version 0.9.0.0" & vbLf & "Trial." & vbLf)
            u.CheckBTN.PerformClick()
            Assert.Equal("Latest Version: 1.1.0.0", u.LatestLB.Text)
            Assert.Equal("Minor upgrade available", u.NewerLB.Text)
            ' The versions are listed in file order, newest first.
            Assert.Equal({"1.1.0.0", "1.0.0.0", "0.9.0.0"}, u.VersionCB.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub PickingAVersionShowsItsNotesAndOnlyAnInstallableOneCanBeInstalled()
        PublishVersions("Version 1.1.0.0" & vbLf & "Beta build." & vbLf & "Version 1.0.0.0 #" & vbLf & "First release." & vbLf)
        Using u As Updater = StartUpdater()
            Assert.False(u.InstallBTN.Enabled)
            Assert.Equal("Unavailable", u.InstallBTN.Text)
            Assert.Contains("Beta build.", u.VersionInfoTB.Text)
            u.VersionCB.SelectedIndex = 1
            Assert.True(u.InstallBTN.Enabled)
            Assert.StartsWith("Version 1.0.0.0", u.VersionInfoTB.Text)
            Assert.Contains("First release.", u.VersionInfoTB.Text)
            Assert.DoesNotContain("#", u.VersionInfoTB.Text)
        End Using
    End Sub

    <Fact>
    Public Sub InstallRefusesAnOutsideEntryThenReplacesAndRestartsTheProgram()
        PublishVersions("Version 1.2.0.0 #" & vbLf & "Bad archive." & vbLf & "Version 1.1.0.0 #" & vbLf & "Good." & vbLf)
        PublishZip("1.2.0.0", "../outside.txt")
        PublishZip("1.1.0.0")
        ' The first copy runs from the app folder; the marker proves it has started, and deleting
        ' it lets a new marker prove the restart.
        Dim first As Process = Process.Start(Path.Combine(_AppDir, _Proc & ".exe"))
        Dim started As String = Path.Combine(_AppDir, "started")
        Dim until As Date = Now.AddSeconds(5)
        Do Until File.Exists(started) OrElse Now > until
            Threading.Thread.Sleep(20)
        Loop
        File.Delete(started)
        Using u As Updater = StartUpdater()
            u.InstallBTN.PerformClick()
            Assert.Equal("Update Failed (no changes have been made)", u.NewerLB.Text)
            Assert.False(File.Exists(Path.Combine(_Root, "outside.txt")))
            Assert.Equal("1.0.0.0", AppVersion())
            Assert.False(first.HasExited)

            ' Index 1 is 1.1.0.0.
            u.VersionCB.SelectedIndex = 1
            u.InstallBTN.PerformClick()
            Assert.Equal("Completed", u.NewerLB.Text)
            ' The old process must end within 5 s, and the exe is then replaced.
            Assert.True(first.WaitForExit(5000))
            Assert.Equal("1.1.0.0", AppVersion())
            ' The restarted program runs from the app folder, where it finds its library.
            until = Now.AddSeconds(5)
            Do Until File.Exists(started) OrElse Now > until
                Threading.Thread.Sleep(20)
            Loop
            Assert.True(File.Exists(started))
            ' Exactly one process, the restarted one, runs from the app folder.
            Assert.Single(Running())
            Assert.Empty(_Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ASingleVersionSentWithoutItsLengthIsListedAndInstalled()
        PublishVersions("Version 1.1.0.0 #" & vbLf & "Good." & vbLf)
        PublishZip("1.1.0.0")
        Dim ini As New INI(Path.Combine(_StartDir, "update.ini"))
        ' Appending "unsized/" to the base address makes the updater fetch its files under that
        ' path.
        ini.WriteString("Updates", "BaseWebAddress", ini.GetString("Updates", "BaseWebAddress", "") & "unsized/")
        Using u As Updater = StartUpdater()
            Assert.Equal("Latest Version: 1.1.0.0", u.LatestLB.Text)
            Assert.Equal({"1.1.0.0"}, u.VersionCB.Items.Cast(Of String)())
            u.InstallBTN.PerformClick()
            Assert.Equal("Completed", u.NewerLB.Text)
            Assert.Equal("1.1.0.0", AppVersion())
            Assert.Empty(_Messages)
        End Using
    End Sub

    <Fact>
    Public Sub AnInstallThatFailsAfterStoppingTheProgramSaysItIsPartlyInstalled()
        PublishVersions("Version 1.1.0.0 #" & vbLf & "Good." & vbLf)
        ' The archive's second entry can't be written where the app folder has a folder of that name.
        PublishZip("1.1.0.0", "data")
        ' A folder named "data" in the app folder makes writing the second entry fail after the
        ' exe entry is already replaced.
        Directory.CreateDirectory(Path.Combine(_AppDir, "data"))
        Using u As Updater = StartUpdater()
            u.InstallBTN.PerformClick()
            ' The exe entry was written before the failure, so the version already reads 1.1.0.0.
            Assert.Equal("1.1.0.0", AppVersion())
            Assert.Equal("Update Failed (partly installed, please install again)", u.NewerLB.Text)
            Assert.Equal({"Update Failed"}, _Messages)
        End Using
    End Sub

    <Fact>
    Public Sub NotificationsAndUseBetaAreReadBackAtTheNextStart()
        PublishVersions("")
        ' The settings folder, as the installer leaves it.
        _MadeSettingsFolder = Not Directory.Exists(Path.GetDirectoryName(_SettingsDir))
        Directory.CreateDirectory(_SettingsDir)
        Using u As Updater = StartUpdater()
            ' Disposing the window ends this run, and the next start must show the unchecked box.
            u.NotificationsCB.Checked = False
        End Using
        Using u As Updater = StartUpdater()
            Assert.False(u.NotificationsCB.Checked)
            ' A setting never saved keeps its default.
            Assert.False(u.UseBetaCB.Checked)
            u.UseBetaCB.Checked = True
        End Using
        ' The choice is stored as the string "True" under Settings/UseBeta.
        Assert.Equal("True", New INI(Path.Combine(_SettingsDir, "update.ini")).GetString("Settings", "UseBeta", ""))
        Using u As Updater = StartUpdater()
            Assert.False(u.NotificationsCB.Checked)
            Assert.True(u.UseBetaCB.Checked)
        End Using
    End Sub
End Class
