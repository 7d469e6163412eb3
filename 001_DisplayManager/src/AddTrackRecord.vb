Public Class AddTrackRecord
    Public NameIn As String = ""
    Public TrackNameOut As String = ""
    Public TrackDistanceOut As String = ""
    ''' <summary>
    ''' The caller fills TrackNameOut and TrackDistanceOut before showing the form, and NameIn
    ''' when the title should change; OK hands the edited values back in the same fields.
    ''' </summary>
    Private Sub AddTrackRecord_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If NameIn.Length > 0 Then Me.Text = NameIn
        TrackNameTB.Text = TrackNameOut
        TrackDistanceTB.Text = TrackDistanceOut
    End Sub

    Private Sub OKBTN_Click(sender As Object, e As EventArgs) Handles OKBTN.Click
        TrackNameOut = TrackNameTB.Text
        TrackDistanceOut = TrackDistanceTB.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelBTN_Click(sender As Object, e As EventArgs) Handles CancelBTN.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
