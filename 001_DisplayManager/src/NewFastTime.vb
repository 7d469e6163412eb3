''' <summary>
''' Dialog for entering or editing a fast time: the caller sets the public fields before showing it,
''' Load copies them into the text boxes, and Save writes the edited values back into those same
''' fields. CloseMethod is "S" after a save and "C" after a cancel.
''' </summary>
Public Class NewFastTime
    Public TimeIn As String = ""
    Public DateIn As String = ""
    Public ClassIn As String = ""
    Public CommentIn As String = ""
    Public CloseMethod As String = ""
    Private Sub NewFastTime_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Edit mode is chosen only by a non-empty TimeIn.
        If TimeIn.Length > 0 Then
            Me.Text = "Edit Fast Time"
            TimeTB.Text = TimeIn
            DateTB.Text = DateIn
            ClassTB.Text = ClassIn
            CommentTB.Text = CommentIn
        Else
            Me.Text = "New Fast Time"
            ' Assigning the Date to a String formats it in the current culture, so the slashes
            ' replaced below appear only if that format uses them.
            Dim CurDate As String = Date.Now.Date
            DateTB.Text = CurDate.Replace("/", "-")
            TimeTB.Text = "00:00:00.000"
        End If
    End Sub

    Private Sub SaveBTN_Click(sender As Object, e As EventArgs) Handles SaveBTN.Click
        ' Comment may stay empty; the other three boxes must not.
        If TimeTB.Text.Length > 0 And DateTB.Text.Length > 0 And ClassTB.Text.Length > 0 Then
            TimeIn = TimeTB.Text
            DateIn = DateTB.Text
            ClassIn = ClassTB.Text
            CommentIn = CommentTB.Text
            Me.DialogResult = DialogResult.OK
            CloseMethod = "S"
            Me.Close()
        Else
            MsgBox("Please make sure something is in each box", MsgBoxStyle.Critical, "Error")
        End If
    End Sub

    Private Sub CancelBTN_Click(sender As Object, e As EventArgs) Handles CancelBTN.Click
        CloseMethod = "C"
        Me.Close()
    End Sub
End Class
