Imports System.Reflection
Imports System.Diagnostics

Partial Public NotInheritable Class SplashScreenOld

    'Load the dialog as the application is loaded and display information about this run
    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Username As String = KeyAuth.GetUsername
        Dim KeyCode As String = KeyAuth.GetKeycode

        ' When the stored key fails validation, both labels show "Invalid" instead of the stored
        ' name and key.
        If Not KeyAuth.IsKeyValid(KeyCode, Username, KeyAuth.GetSerialNumber, KeyAuth.GetVersion) Then

            Username = "Invalid"
            KeyCode = "Invalid"

        End If

        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        If My.Application.IsNetworkDeployed Then
            Version.Text = "Version: " + My.Application.Info.Version.ToString
        End If

        ' RegToL and SerialL append to their designer text, so this must run only once per form
        ' instance, or the values would be added twice.
        If Username IsNot Nothing Then
            RegToL.Text &= Username
            SerialL.Text &= KeyCode
        End If

        ' This must follow the deployment check: a deployed version string has no {0}/{1:00}
        ' placeholders, so formatting leaves it unchanged.
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major,
                                            My.Application.Info.Version.Minor)

        Copyright.Text = My.Application.Info.Copyright

    End Sub


    Private Sub SplashScreenForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Application.DoEvents()

        Dim sw As New Stopwatch
        sw.Start()

        If My.Application.IsNetworkDeployed Then
        End If

    End Sub

End Class
