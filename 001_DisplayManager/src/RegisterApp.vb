' Collects a username and password and requests a licence on a background thread, or hands over to
' the offline activation form. Registration must be assigned before the form loads, because Load
' reads its names and builds the log writer from it. The worker disables the inputs through
' Invoke, calls GetLicence, logs the reply and shows the result. It restarts the application on
' success and re-enables the inputs on any other reply.
Imports FenteTia
Imports System.Threading

Public Class RegisterApp
    Public Registration As RegPlug
    Public ErrorLog As LogWriter
    ''' <summary>
    ''' A Thread can be started only once, so each activation click replaces this instance with a
    ''' new one.
    ''' </summary>
    Private ActivationThread As New Thread(AddressOf RegGetLic)
    Private Sub RegisterApp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Registration._SoftwareName & " Registration"
        ErrorLog = New LogWriter(Registration._DisplayName, Registration)
        ErrorLog.EnableLogging(True)
        CenterForm(Me)
    End Sub

    ''' <summary>
    ''' Example: with a working area at (0,0) of 1920x1040 and an 800x600 form, left = (1920-800)\2
    ''' = 560 and top = (1040-600)\2 = 220.
    ''' </summary>
    Shared Sub CenterForm(ByVal frm As Form, Optional ByVal parent As Form = Nothing)
        Dim prec As Rectangle
        If parent IsNot Nothing Then
            prec = parent.RectangleToScreen(parent.ClientRectangle)
        Else
            ' Without a parent, the form is centred on the working area of the screen that
            ' contains its current top-left corner.
            prec = Screen.FromPoint(frm.Location).WorkingArea
        End If
        Dim left As Integer = prec.Left + (prec.Width - frm.Width) \ 2
        Dim top As Integer = prec.Top + (prec.Height - frm.Height) \ 2
        frm.Location = New Point(left, top)
    End Sub

    Private Sub OfflineBTN_Click(sender As Object, e As EventArgs) Handles OfflineBTN.Click
        Dim form As New OfflineActivation()
        ' The registration object must be handed over before Show, because the offline form's Load
        ' reads it straight away.
        form.Registration = Me.Registration
        form.Show()
        Me.Close()
    End Sub

    Private Sub PasswordTB_KeyUp(sender As Object, e As KeyEventArgs) Handles PasswordTB.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Pressing Enter in the password box starts the same activation path; the handler does
            ' not use its arguments.
            ActivateBTN_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub ActivateBTN_Click(sender As Object, e As EventArgs) Handles ActivateBTN.Click
        ActivationThread = New Thread(AddressOf RegGetLic)
        ActivationThread.Start()
    End Sub

    Private Sub RegGetLic()
        Dim Reply As String
        ' Invoke runs the control changes on the UI thread and waits for them, and the disabled
        ' inputs keep a second request from starting while this one runs.
        Me.Invoke(Sub()
                      UsernameTB.Enabled = False
                      PasswordTB.Enabled = False
                      ActivateBTN.Enabled = False
                  End Sub)
        Reply = Registration.GetLicence(UsernameTB.Text, PasswordTB.Text)
        ErrorLog.WriteInfomationOnly(Reply, 55)
        ' The reply is treated as a string: "True" means success, "False" means failure with no
        ' detail, and any other text is shown as the error.
        If Reply = "True" Then
            MsgBox(Registration._SoftwareName & " has been activated.", MsgBoxStyle.Information, "Activation Successful")
            Application.Restart()
            ' Restart ends the process, and Exit Sub skips re-enabling the inputs.
            Exit Sub
        ElseIf Reply = "False" Then
            MsgBox("Failed to retreve licence with unknown error.", MsgBoxStyle.Exclamation, "Error")
        Else
            MsgBox("Failed to retreve licence with error" & vbNewLine & Reply, MsgBoxStyle.Exclamation, "Error")
        End If
        ' After a failure the inputs are re-enabled on the UI thread so the user can correct them
        ' and try again.
        Me.Invoke(Sub()
                      UsernameTB.Enabled = True
                      PasswordTB.Enabled = True
                      ActivateBTN.Enabled = True
                  End Sub)
    End Sub

    Private Sub CloseBTN_Click(sender As Object, e As EventArgs) Handles CloseBTN.Click
        Me.Close()
    End Sub
End Class
