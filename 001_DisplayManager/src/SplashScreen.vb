Imports System.IO
Imports FenteTia

Public Class SplashScreen
    Dim SoftwareName As String = "DisplayManager"
    Dim RegCheck As String = ""
    Dim Registration As RegPlug = New RegPlug(SoftwareName)

    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DirectoryLocation As String = Application.StartupPath       ' path of this application
        Dim info = FileVersionInfo.GetVersionInfo(DirectoryLocation & "\" & SoftwareName & ".exe")
        ' Version.Parse throws if the file's version string is not a valid version.
        Dim BuildVersion As String = Version.Parse(info.FileVersion).ToString
        VersionLB.Text = "Version: " & BuildVersion

        ' Find the last startup time
        If My.Application.IsNetworkDeployed Then
        End If
        ' A missing or non-date LastBoot becomes one hour before now, so LastStart always gets a
        ' date.
        If Not IsDate(My.Settings.LastBoot) Then
            My.Settings.LastBoot = DateTime.Now.AddHours(-1)
        End If
        Registration.LastStart = My.Settings.LastBoot

        ' Load the customer registration key
        RegCheck = Registration.CheckLicence()
        ' Either failing status or a blank display name shows only the label prefix; the timer
        ' tick decides on the status alone, so a valid licence with no name still reaches Form1.
        If RegCheck = "False" Or RegCheck = "Revoked" Or Registration._LoadedRegKey.DisplayName = "" Then       ' Check to see if the system has been registered
            Me.LicencedLabel.Text = "Licenced To: "
        Else
            Me.LicencedLabel.Text = "Licenced To: " & Registration._LoadedRegKey.DisplayName
        End If

        If Not My.Application.Info.Title = "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        Copyright.Text = My.Application.Info.Copyright

        CenterForm(Me, Nothing)

        ' Check to see if any updates are ready to install.
        Dim UpdaterFolder As String = Registration._FileLocation
        If Not Directory.Exists(UpdaterFolder) Then
            Directory.CreateDirectory(UpdaterFolder)
        End If
        If My.Computer.FileSystem.DirectoryExists(UpdaterFolder) Then
            Dim WriteUpdate As New INI(UpdaterFolder & "\update.ini")
            WriteUpdate.WriteString("Updates", "AppDir", DirectoryLocation)
            WriteUpdate.WriteString("Updates", "Process", Registration._SoftwareName)
        End If

        ' Check to see if the new autoupdater.exe file exists in this package, if it does then load and check the version to the latest one on the computer.
        If My.Computer.FileSystem.FileExists(DirectoryLocation & "\AutoUpdater.exe") Then
            Dim copyUpdater As Boolean = False
            If My.Computer.FileSystem.FileExists(UpdaterFolder & "\AutoUpdater.exe") Then
                Dim packagedInfo = FileVersionInfo.GetVersionInfo(DirectoryLocation & "\AutoUpdater.exe")
                Dim PackagedVersion As String = Version.Parse(packagedInfo.FileVersion).ToString
                Dim installedInfo = FileVersionInfo.GetVersionInfo(UpdaterFolder & "\AutoUpdater.exe")
                Dim InstalledVersion As String = Version.Parse(installedInfo.FileVersion).ToString
                If PackagedVersion <> InstalledVersion Then
                    copyUpdater = True
                End If
            Else
                copyUpdater = True
            End If
            If copyUpdater Then
                ' The updater process is stopped first so its running executable can be deleted
                ' and replaced.
                CommonUses.KillProcess("AutoUpdater")
                If My.Computer.FileSystem.FileExists(UpdaterFolder & "\AutoUpdater.exe") Then My.Computer.FileSystem.DeleteFile(UpdaterFolder & "\AutoUpdater.exe")
                My.Computer.FileSystem.CopyFile(DirectoryLocation & "\AutoUpdater.exe", UpdaterFolder & "\AutoUpdater.exe")
                If My.Computer.FileSystem.FileExists(UpdaterFolder & "\Ionic.Utils.Zip.dll") Then My.Computer.FileSystem.DeleteFile(UpdaterFolder & "\Ionic.Utils.Zip.dll")
                My.Computer.FileSystem.CopyFile(DirectoryLocation & "\Ionic.Utils.Zip.dll", UpdaterFolder & "\Ionic.Utils.Zip.dll")
            End If
        End If

        Timer1.Interval = 2500      ' Delay for two and a half seconds so the program will see an update before continuing
        Timer1.Start()              ' Start the delay.
    End Sub

    ''' <summary>
    ''' Centers frm over the parent's client area in screen coordinates, or over the working area of
    ''' the screen holding frm's current location. With a 1920x1040 working area at 0,0 and a
    ''' 400x300 form, x = (1920-400)\2 = 760 and y = (1040-300)\2 = 370.
    ''' </summary>
    Public Shared Sub CenterForm(ByVal frm As Form, Optional ByVal parent As Form = Nothing)
        Dim bounds As Rectangle
        If parent IsNot Nothing Then
            bounds = parent.RectangleToScreen(parent.ClientRectangle)
        Else
            bounds = Screen.FromPoint(frm.Location).WorkingArea
        End If

        Dim x As Integer = bounds.Left + (bounds.Width - frm.Width) \ 2
        Dim y As Integer = bounds.Top + (bounds.Height - frm.Height) \ 2
        frm.Location = New Point(x, y)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes this handler run only once.
        Timer1.Enabled = False
        Console.WriteLine(RegCheck)

        If RegCheck = "Revoked" Then
            MsgBox("Your Licence has been revoked. Please contact Lorvono Timing Services for more information.", MsgBoxStyle.Critical, "Licence Revoked")
            ' Folding "Revoked" into "False" sends the user to the registration form after the
            ' message.
            RegCheck = "False"
        End If

        If RegCheck = "False" Then
            Dim RegistrationForm As New RegisterApp
            RegistrationForm.Registration = Registration
            RegistrationForm.Show()
            Me.Close()
        Else
            Dim StartForm As Form1 = Form1
            StartForm.Registration = Registration
            ' The boot time is recorded only on the licensed path, so the registration path keeps
            ' the previous value.
            My.Settings.LastBoot = DateTime.Now     ' Set the date and time the program lasted started
            StartForm.Show()
            Me.Close()
        End If
    End Sub

End Class
