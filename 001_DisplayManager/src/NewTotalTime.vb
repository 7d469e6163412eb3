''' <summary>
''' Dialog for entering or editing a total time with a laps count: the caller presets the public
''' fields, Load fills the boxes from them or with defaults, and Save checks the boxes and writes
''' them back into the fields. CloseMethod holds "S" or "C" so the caller can tell how the form
''' closed.
''' </summary>
Public Class NewTotalTime
    Public TimeIn As String = ""
    Public DateIn As String = ""
    Public ClassIn As String = ""
    Public LapsIn As String = ""
    Public CommentIn As String = ""
    Public CloseMethod As String = ""
    Private Sub NewTotalTime_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If TimeIn.Length > 0 Then
            Me.Text = "Edit Total Time"
            TimeTB.Text = TimeIn
            DateTB.Text = DateIn
            ClassTB.Text = ClassIn
            LapsTB.Text = LapsIn
            CommentTB.Text = CommentIn
        Else
            Me.Text = "New Total Time"
            Dim CurDate As String = Date.Now.Date
            DateTB.Text = CurDate.Replace("/", "-")
            TimeTB.Text = "00:00:00.000"
            ' Laps defaults to the text "00", and nothing here checks that it is numeric.
            LapsTB.Text = "00"
        End If
    End Sub

    Private Sub SaveBTN_Click(sender As Object, e As EventArgs) Handles SaveBTN.Click
        ' Every box except Comment must be non-empty; the And operator evaluates all four tests,
        ' which has no side effects here.
        If TimeTB.Text.Length > 0 And DateTB.Text.Length > 0 And ClassTB.Text.Length > 0 And LapsTB.Text.Length > 0 Then
            TimeIn = TimeTB.Text
            DateIn = DateTB.Text
            ClassIn = ClassTB.Text
            LapsIn = LapsTB.Text
            CommentIn = CommentTB.Text
            Me.DialogResult = DialogResult.OK
            CloseMethod = "S"
            Me.Close()
        Else
            MsgBox("Please make sure something is in each box", MsgBoxStyle.Critical, "Error")
        End If
    End Sub

    Private Sub CancelBTN_Click(sender As Object, e As EventArgs) Handles CancelBTN.Click
        ' Only the Save path sets DialogResult to OK.
        CloseMethod = "C"
        Me.Close()
    End Sub
End Class
