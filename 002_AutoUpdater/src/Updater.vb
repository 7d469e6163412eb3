Imports System.Net
Imports Ionic.Utils.Zip
Imports System.IO
Imports System.Diagnostics.FileVersionInfo
Imports System.Environment
Imports System.Threading
Imports Microsoft.VisualBasic

''' <summary>
''' A form that finds an installed application, reads its file version, offers the versions listed
''' on an update server and installs a chosen one from a zip archive. Load works out the application
''' folder and executable name, either from update.ini beside the updater or by finding
''' DisplayManager.exe there, then builds the server URLs and a per-application settings folder
''' before CheckForUpdates runs. CheckForUpdates fills versionList and versionCollection through
''' DownloadVersionList, and selecting a combo entry shows that version's notes and enables Install.
''' Install downloads the zip through DownloadFileWithProgress, whose events drive DownloadPB,
''' checks every entry path, ends the running application, extracts and restarts it.
''' </summary>
Public Class Updater

    'Download
    Private Const BUFFER_SIZE As Integer = 256
    ''' <summary>
    ''' GetTempPath returns a path ending in a separator, which is why the download path is built by
    ''' plain concatenation.
    ''' </summary>
    Private _tempdir As String = System.IO.Path.GetTempPath
    Private _appdirectory As String = ""
    ''' <summary>
    ''' Load appends "\" and the process name, so each application keeps its own update.ini holding
    ''' the Notifications and UseBeta settings.
    ''' </summary>
    Private _settingsdirectory As String = Environment.GetFolderPath(SpecialFolder.CommonApplicationData) & "\Northwind Race Systems"

    ''' <summary>
    ''' Default server root, replaced by BaseWebAddress from update.ini when present. The version
    ''' list is read from root &amp; process &amp; "/versions.txt", and archives from root &amp;
    ''' process &amp; "/versions/".
    ''' </summary>
    Private _baseWebAddress As String = "https://updates.example/software/"
    Private _updateURL As String = ""
    Private _versionName As String = "versions.txt"


    Private _message As String = "There is an update available. Do you want to download it now?"
    Private _messageTitle As String = "Update"
    ''' <summary>
    ''' Executable name without ".exe". It also names the server folder, the settings subfolder, the
    ''' archive prefix and the processes ended before extraction.
    ''' </summary>
    Private _ProcessToKill As String = ""

    Private _AvailableVersion As String = ""

    Private _CurrentVersion As String = ""

    Private mCurrentFile As String = ""
    Dim StartupPath = Application.StartupPath
    Dim versionCollection As New Dictionary(Of String, String)
    Dim versionList As New List(Of String)

    ''' <summary>
    ''' These four events are raised by DownloadFileWithProgress and handled by this form's own
    ''' handlers further down.
    ''' </summary>
    Public Event AmountDownloadedChanged(ByVal iNewProgress As Long)
    Public Event FileDownloadSizeObtained(ByVal iFileSize As Long)
    Public Event FileDownloadComplete()
    Public Event FileDownloadFailed(ByVal ex As Exception)


    Private Sub Updater_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        Dim dirInfo As New IO.DirectoryInfo(Application.StartupPath)
        Dim dirFiles() As IO.FileInfo = dirInfo.GetFiles("*.exe")
        Dim fileInfo As IO.FileInfo
        Dim validfolder As Boolean = False
        ' An update.ini beside the updater lets it serve an application in another folder. AppDir
        ' and Process give that folder and the executable name.
        If My.Computer.FileSystem.FileExists(StartupPath & "\update.ini") Then
            Dim _IniFile As New INI(StartupPath + "\update.ini")
            _appdirectory = _IniFile.GetString("Updates", "AppDir", "")
            _ProcessToKill = _IniFile.GetString("Updates", "Process", "")
            _baseWebAddress = _IniFile.GetString("Updates", "BaseWebAddress", _baseWebAddress)
            ' The FileVersion text goes through System.Version, so a missing file, or version text
            ' that is not two to four numeric parts, throws out of Load. A two-part result such as
            ' "1.2" later makes isVerNewer report an error.
            _CurrentVersion = System.Version.Parse(FileVersionInfo.GetVersionInfo(_appdirectory & "\" & _ProcessToKill & ".exe").FileVersion).ToString
            validfolder = True
        Else
            ' With no update.ini, only DisplayManager.exe in the updater's own folder is accepted.
            For Each fileInfo In dirFiles
                If fileInfo.Name = "DisplayManager.exe" Then
                    _appdirectory = Application.StartupPath
                    _ProcessToKill = "DisplayManager"
                    _CurrentVersion = System.Version.Parse(FileVersionInfo.GetVersionInfo(fileInfo.FullName).FileVersion).ToString
                    validfolder = True
                End If
            Next
        End If
        If validfolder = True Then
            _updateURL = _baseWebAddress & _ProcessToKill & "/versions/"
            _settingsdirectory &= "\" & _ProcessToKill
            My.Computer.FileSystem.CreateDirectory(_settingsdirectory)
            SoftwareLB.Text = "Software: " & _ProcessToKill
            CurrentLB.Text = "Current Version: " & _CurrentVersion
            ' Any stored value other than exactly "False" checks the box, and a missing key leaves
            ' the designer default. Setting Checked raises CheckedChanged, which writes the value
            ' straight back.
            If My.Computer.FileSystem.FileExists(_settingsdirectory & "\update.ini") Then
                Dim _SettingsIni As New INI(_settingsdirectory & "\update.ini")

                Dim _NotificationsString As String = _SettingsIni.GetString("Settings", "Notifications", Nothing)
                If _NotificationsString IsNot Nothing Then
                    If _NotificationsString = "False" Then
                        NotificationsCB.Checked = False
                    Else
                        NotificationsCB.Checked = True
                    End If
                End If

                Dim _UseBetaString As String = _SettingsIni.GetString("Settings", "UseBeta", Nothing)
                If _UseBetaString IsNot Nothing Then
                    If _UseBetaString = "False" Then
                        UseBetaCB.Checked = False
                    Else
                        UseBetaCB.Checked = True
                    End If
                End If
            End If
        Else
            MsgBox("The updater is designed to run as a part of Northwind Race Systems applications. None have been found so we will now close. If you think this is in error then please reinstall the software.", vbCritical, "Software not Found")
            Me.Close()
        End If
        CheckForUpdates()
        System.Threading.Thread.Sleep(100)
    End Sub
    ''' <summary>
    ''' Errors are swallowed, so a failed check only shows up through NewerLB. Setting SelectedIndex
    ''' to 0 raises VersionCB_SelectedIndexChanged, which fills the notes box and sets the Install
    ''' button.
    ''' </summary>
    Private Sub CheckForUpdates()
        Try

            If DownloadVersionList(_baseWebAddress & _ProcessToKill & "/" & _versionName) Then
                VersionCB.Items.Clear()
                If versionList.Count > 0 Then
                    LatestLB.Text = "Latest Version: " & versionList(0)
                    ' Only the first listed version is compared, so the server file is expected to
                    ' list the newest version first.
                    NewerLB.Text = isVerNewer(_CurrentVersion, versionList(0))
                    For Each a As String In versionList
                        VersionCB.Items.Add(a)
                    Next
                    VersionCB.SelectedIndex = 0
                End If
            Else
                NewerLB.Text = "Unable to contact update server."
                ' All version state and the combo are cleared so that Install cannot act on a list
                ' from an earlier check.
                versionCollection = New Dictionary(Of String, String)
                versionList.Clear()
                VersionCB.Items.Clear()
                VersionInfoTB.Text = ""

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Function isVerNewer(ByVal currentVer As String, ByVal LatestVer As String) As String
        Dim verarray() As String = currentVer.Split(".")
        Dim latestarray() As String = LatestVer.Split(".")

        If verarray.Count < 4 Or latestarray.Count < 4 Then
            Return "Error with Version Numbers"
        Else
            Try
                Dim MajorCurrent As Integer = Integer.Parse(verarray(0))
                Dim MajorAvailable As Integer = Integer.Parse(latestarray(0))
                Dim MinorCurrent As Integer = Integer.Parse(verarray(1))
                Dim MinorAvailable As Integer = Integer.Parse(latestarray(1))
                Dim RevisionCurrent As Integer = Integer.Parse(verarray(2))
                Dim RevisionAvailable As Integer = Integer.Parse(latestarray(2))
                Dim BuildCurrent As Integer = Integer.Parse(verarray(3))
                Dim BuildAvailable As Integer = Integer.Parse(latestarray(3))
                If MajorAvailable > MajorCurrent Then
                    Return "Major upgrade available"
                ElseIf MajorAvailable = MajorCurrent Then
                    If MinorAvailable > MinorCurrent Then
                        Return "Minor upgrade available"
                    ElseIf MinorAvailable = MinorCurrent Then
                        If RevisionAvailable > RevisionCurrent Then
                            Return "Recommended upgrade available"
                        ElseIf RevisionAvailable = RevisionCurrent Then
                            If BuildAvailable > BuildCurrent Then
                                Return "Bugfix upgrade available"
                            ElseIf BuildAvailable = BuildCurrent Then
                                Return "Version is the latest available"
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                Return "Error with Version Numbers"
            End Try
            Return "Version is above the latest available"
        End If
    End Function

    ''' <summary>
    ''' A header is a line starting with "Version", and the lines up to the next header are that
    ''' version's notes. Lines before the first header are dropped. A header with no space makes
    ''' Split(" ")(1) throw, and a repeated header makes Dictionary.Add throw; both return False,
    ''' with the collections already reset at the top.
    ''' </summary>
    Function DownloadVersionList(ByVal Location As String) As Boolean
        versionCollection = New Dictionary(Of String, String)
        versionList.Clear()
        Dim client As New WebClient
        Try
            Dim versionsstringarray() As String = client.DownloadString(Location).Split(vbCrLf)
            Dim indexes As New List(Of Integer)

            For i = 0 To versionsstringarray.Count - 1
                ' Header tests also accept a leading LF, so a line that still starts with LF after
                ' the split is treated as a header too.
                If versionsstringarray(i).StartsWith("Version") Or versionsstringarray(i).StartsWith(vbLf & "Version") Then

                    indexes.Add(i)
                End If
            Next
            For i = 0 To indexes.Count - 1
                Dim Information As String = ""
                For j = indexes(i) + 1 To versionsstringarray.Count - 1
                    If versionsstringarray(j).StartsWith("Version") Or versionsstringarray(j).Replace(vbLf, "").StartsWith("Version") Then Exit For
                    Information &= versionsstringarray(j)
                Next
                Dim VerName As String = versionsstringarray(indexes(i))
                versionList.Add(VerName.Split(" ")(1))
                ' Replacing LF with CRLF gives the joined note lines line breaks that the text box
                ' shows.
                versionCollection.Add(versionsstringarray(indexes(i)).Replace(vbLf, ""), Information.Replace(vbLf, vbCrLf))
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes the first key whose text contains the selected version. A "#" anywhere in that header
    ''' marks the version as installable; without one, Install is disabled.
    ''' </summary>
    Private Sub VersionCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles VersionCB.SelectedIndexChanged
        For Each _kvp In versionCollection
            If VersionCB.SelectedItem <> "" And _kvp.Key.Contains(VersionCB.SelectedItem) Then
                If _kvp.Key.Contains("#") Then

                    InstallBTN.Enabled = True
                    InstallBTN.Text = "Install"
                Else
                    InstallBTN.Enabled = False
                    InstallBTN.Text = "Unavailable"
                End If
                VersionInfoTB.Text = _kvp.Key.Replace("#", "") & vbCrLf & _kvp.Value
                Exit For
            End If

        Next
    End Sub

    Private Sub CheckBTN_Click(sender As Object, e As EventArgs) Handles CheckBTN.Click
        NewerLB.Text = "Connecting"
        ' Refresh repaints the label before CheckForUpdates blocks the UI thread on the network
        ' call.
        NewerLB.Refresh()
        CheckForUpdates()
    End Sub

    Private Sub NotificationsCB_CheckedChanged(sender As Object, e As EventArgs) Handles NotificationsCB.CheckedChanged
        Dim _SettingsIni As New INI(_settingsdirectory & "\update.ini")
        ' Checked is stored as "True" or "False", which is the text Load compares against.
        _SettingsIni.WriteString("Settings", "Notifications", NotificationsCB.Checked)
    End Sub

    Private Sub UseBetaCB_CheckedChanged(sender As Object, e As EventArgs) Handles UseBetaCB.CheckedChanged
        Dim _SettingsIni As New INI(_settingsdirectory & "\update.ini")
        _SettingsIni.WriteString("Settings", "UseBeta", UseBetaCB.Checked)
    End Sub

    Private Sub InstallBTN_Click(sender As Object, e As EventArgs) Handles InstallBTN.Click
        Dim processKilled As Boolean = False
        Try
            UpdatingPB.Image.Dispose()
            UpdatingPB.Image = My.Resources.Updating
            UpdatingPB.Update()
            NewerLB.Text = "Downloading"
            NewerLB.Refresh()
            Dim filename As String = (_ProcessToKill & " " & VersionCB.SelectedItem & ".zip").replace(" ", "_")
            ' Int(10000 * Rnd()) + 1 lies in 1 to 10000. It prefixes the temp file name, such as
            ' "4821DisplayManager_2.1.0.5.zip".
            Dim ran As Single = Int(10000 * Rnd()) + 1
            Dim UpdateInstallLocation As String = _updateURL & filename
            If DownloadFileWithProgress(UpdateInstallLocation, _tempdir & ran.ToString & filename) Then

                Dim zfile As ZipFile = New ZipFile(_tempdir & ran.ToString & filename)

                ' Every entry is checked before the application is ended, so a rejected archive
                ' leaves the installed files and the running program untouched.
                For Each cEntry As ZipEntry In zfile
                    If Not IsInsideFolder(_appdirectory, cEntry.FileName) Then
                        Throw New IOException("Archive entry lies outside the application folder: " & cEntry.FileName)
                    End If
                Next

                KillProcess(_ProcessToKill)
                ' Set before extraction begins, so the catch block and the final label can tell a
                ' partly installed update from one that changed nothing.
                processKilled = True

                For Each cEntry As ZipEntry In zfile
                    ' Each existing target is deleted first, so Extract writes to a vacant path.
                    If My.Computer.FileSystem.FileExists(_appdirectory & "\" & cEntry.FileName) Then
                        My.Computer.FileSystem.DeleteFile(_appdirectory & "\" & cEntry.FileName)
                    End If
                    cEntry.Extract(_appdirectory)
                Next
                UpdatingPB.Image.Dispose()
                UpdatingPB.Image = My.Resources.UpdatingSolid
                UpdatingPB.Update()
                NewerLB.Text = "Completed"
                NewerLB.Refresh()

                Console.WriteLine(_appdirectory & "\" & _ProcessToKill & ".exe")
                Process.Start(IO.Path.Combine(_appdirectory, _ProcessToKill & ".exe"))
                ' Exit Sub skips the failure display below. A False download result falls through
                ' to it with processKilled still False.
                Exit Sub
            End If
        Catch ex As Exception
            ' A download failure has already been reported by Updater_FileDownloadFailed, so a
            ' message is shown here only when the application was closed.
            If processKilled Then MsgBox("The update stopped after " & _ProcessToKill & " was closed, so it may be only partly installed. Please install it again." & vbCrLf & vbCrLf & ex.Message, vbCritical, "Update Failed")
        End Try
        UpdatingPB.Image.Dispose()
        UpdatingPB.Image = My.Resources.UpdatingSolid
        UpdatingPB.Update()
        NewerLB.Text = If(processKilled, "Update Failed (partly installed, please install again)", "Update Failed (no changes have been made)")
        NewerLB.Refresh()
    End Sub

    Private Sub Updater_AmountDownloadedChanged(ByVal iNewProgress As Long) Handles Me.AmountDownloadedChanged
        ' WebResponse.ContentLength is -1 when the server gives no length. That value reaches here
        ' and is clamped to 0.
        DownloadPB.Value = Convert.ToInt32(Math.Max(iNewProgress, 0))
        UpdatingPB.Refresh()
    End Sub

    ''' <summary>
    ''' Resolves both paths before comparing them. Adding the trailing separator stops "C:\App" from
    ''' accepting "C:\AppOld\x.dll". With root "C:\App\", the entry "..\x.dll" resolves to
    ''' "C:\x.dll" and is rejected. An empty baseDir falls back to the current directory, and case
    ''' is ignored.
    ''' </summary>
    Private Function IsInsideFolder(ByVal baseDir As String, ByVal entryName As String) As Boolean
        Dim root As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseDir), ".", baseDir))
        If Not root.EndsWith(Path.DirectorySeparatorChar.ToString) Then root &= Path.DirectorySeparatorChar
        Dim target As String = Path.GetFullPath(Path.Combine(root, entryName))
        Return target.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' With no "/", LastIndexOf gives -1, so Substring(0) returns the whole URL.
    ''' </summary>
    Private Function GetFileName(ByVal URL As String) As String
        Try
            Return URL.Substring(URL.LastIndexOf("/") + 1)
        Catch ex As Exception
            Return URL
        End Try
    End Function

    Private Function DownloadFileWithProgress(ByVal URL As String, ByVal Location As String) As Boolean
        ' The target file is created or truncated before the request, so a failed download leaves
        ' an empty or partial file in the temp folder.
        Dim oFileStream As System.IO.FileStream = New System.IO.FileStream(Location, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim oWebResponse As WebResponse = Nothing
        Try

            'Set the name if the file we are downloading
            mCurrentFile = GetFileName(URL)
            'Used to store what is downloaded temporarily
            Dim oBuffer(BUFFER_SIZE) As Byte
            'The ammount that has just been downloaded
            Dim iBytesDownloaded As Integer
            'The ammount in total that has been downloaded
            Dim iTotalBytesDownloaded As Integer

            'Create a new WebRequest object to grab the file from the internet
            oWebResponse = WebRequest.Create(URL).GetResponse

            'Grab the file size
            RaiseEvent FileDownloadSizeObtained(oWebResponse.ContentLength)

            ' VB sizes oBuffer with BUFFER_SIZE as its upper bound, giving 257 bytes, while each
            ' Read asks for at most 256. The loop ends when Read returns 0, after a harmless
            ' zero-length write.
            Dim oResponseStream As IO.Stream = oWebResponse.GetResponseStream
            Do
                'Used to store how much was read this time
                iBytesDownloaded = oResponseStream.Read(oBuffer, 0, BUFFER_SIZE)
                'Write to the file stream
                oFileStream.Write(oBuffer, 0, iBytesDownloaded)
                'Update what has been downloaded
                iTotalBytesDownloaded += iBytesDownloaded

                ' Progress is capped at ContentLength, so the value never passes the bar maximum
                ' set from that same length. With an unknown length of -1, every report is -1,
                ' which the handler clamps to 0.
                If oWebResponse.ContentLength < iTotalBytesDownloaded Then
                    RaiseEvent AmountDownloadedChanged(oWebResponse.ContentLength)
                Else
                    RaiseEvent AmountDownloadedChanged(iTotalBytesDownloaded)
                End If
            Loop While Not iBytesDownloaded = 0

            'Close the streams
            oResponseStream.Close()
            oFileStream.Close()
            RaiseEvent FileDownloadComplete()
            Return True

        Catch ex As Exception
            ' Closing the file releases it before the failure event shows its message box.
            If oFileStream IsNot Nothing Then
                oFileStream.Close()
                oFileStream = Nothing
            End If
            If oWebResponse IsNot Nothing Then oWebResponse.Close()
            RaiseEvent FileDownloadFailed(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Picks the unit by size in KiB. Under 1000 KiB gives kB, so 1536 bytes gives "1.50 kB" with
    ''' the default two "N" decimals. Under 1,000,000 KiB gives MB, and under 10,000,000 KiB gives
    ''' GB. Anything larger falls through to the plain byte count.
    ''' </summary>
    Private Function FormatFileSize(ByVal Size As Long) As String
        Try

            Dim KiB As Integer = 1024
            Dim MiB As Integer = KiB * KiB

            If Size < KiB Then 'Bytes 
                Return Size.ToString("D") & " bytes"
            Else
                Dim getsize = Size / KiB
                If getsize < 1000.0 Then 'KiB
                    Return (Size / KiB).ToString("N") & " kB"
                ElseIf getsize < 1000000 Then 'MiB
                    Return (Size / MiB).ToString("N") & " MB"
                ElseIf getsize < 10000000 Then 'GiB
                    Return (Size / MiB / KiB).ToString("N") & " GB"
                End If
            End If
        Catch ex As Exception
            Return Size.ToString
        End Try
        Return Size.ToString
    End Function

    Dim filesize As Long
    Private Sub Updater_FileDownloadSizeObtained(ByVal iFileSize As Long) Handles Me.FileDownloadSizeObtained
        DownloadPB.Value = 0
        ' A size of -1 (unknown) gives a maximum of 0, and the clamped progress values then stay
        ' at 0.
        DownloadPB.Maximum = Convert.ToInt32(Math.Max(iFileSize, 0))
        filesize = iFileSize
    End Sub

    Private Sub Updater_FileDownloadComplete() Handles Me.FileDownloadComplete
        ' Fills the bar at the end even when the progress reports fell short of the maximum.
        DownloadPB.Value = DownloadPB.Maximum
    End Sub

    Private Sub Updater_FileDownloadFailed(ByVal ex As System.Exception) Handles Me.FileDownloadFailed
        MsgBox("Error." & vbCrLf & vbCrLf & ex.Message)
    End Sub

    ''' <summary>
    ''' Every failure is swallowed, and nothing waits for the killed processes to exit before
    ''' extraction begins.
    ''' </summary>
    Sub KillProcess(ByVal ProcessToKill As String)
        Try
            For Each p As Process In Diagnostics.Process.GetProcessesByName(ProcessToKill)
                p.Kill()
            Next
            ' Under mono a program's process is named after mono; its command line names the program.
            For Each p As Process In Diagnostics.Process.GetProcesses()
                Try
                    ' /proc/<id>/cmdline holds NUL-separated arguments. Backslashes become "/" so
                    ' that GetFileName picks out the executable name. Where /proc is missing, the
                    ' read throws and the inner catch skips that process.
                    If p.ProcessName.StartsWith("mono") AndAlso File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(Chr(0)).Any(Function(a) Path.GetFileName(a.Replace("\", "/")) = ProcessToKill & ".exe") Then p.Kill()
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
