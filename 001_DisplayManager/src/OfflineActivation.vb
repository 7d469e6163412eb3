' Shows this machine's identifier from the registration object in a read-only box and lets the
' user pick a licence file for offline activation. A chosen file is passed to the registration
' object, and if it is accepted the application restarts; otherwise the form stays open with an
' error message.
Imports FenteTia
Public Class OfflineActivation
    Public Registration As RegPlug
    Private Sub OfflineActivation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ActivationKeyTB.Text = Registration.ReturnID()
    End Sub

    Private Sub ActivationKeyTB_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ActivationKeyTB.KeyPress
        ' Marking every keypress as handled stops typed characters from changing the displayed
        ' identifier.
        e.Handled = True
    End Sub

    Private Sub OpenKeyBTN_Click(sender As Object, e As EventArgs) Handles OpenKeyBTN.Click
        OpenFileDialog1.ShowDialog()
        ' The dialog's result is not checked; a file whose name equals the literal
        ' "Licence.Licence" is skipped, and any other name is passed on for loading.
        If OpenFileDialog1.FileName <> "Licence.Licence" Then
            Try
                If Registration.LoadOfflineLicenceFile(OpenFileDialog1.FileName) Then
                    MsgBox("Licence File Accepted.", MsgBoxStyle.OkOnly, "Activation Successful")
                    Application.Restart()
                Else
                    MsgBox("Licence File is Invalid, Please request a new one.", MsgBoxStyle.Critical, "Activation Failed")
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "File could not be read")
            End Try
        End If
    End Sub

    Private Sub CloseBTN_Click(sender As Object, e As EventArgs) Handles CloseBTN.Click
        Me.Close()
    End Sub
End Class
