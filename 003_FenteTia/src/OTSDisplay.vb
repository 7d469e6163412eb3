Public Module OTSDisplay
    ''' <summary>
    ''' Takes the supplied form and moves it to the secondary monitor if it exist
    ''' </summary>
    Public Sub Display_MoveToSecondaryMonitor(ByVal form As Form, ByVal Maximise As Boolean)
        Dim allScreens() As Screen = Screen.AllScreens
        ' Takes the first non-primary screen in AllScreens order; with one monitor the form is
        ' left where it is.
        Dim secondaryScreen As Screen = allScreens.FirstOrDefault(Function(x) Not x.Primary)
        If Not secondaryScreen Is Nothing Then
            Dim pt As Point = secondaryScreen.Bounds.Location
            ' Location is set before maximising, so a form later restored sits 100 pixels inside
            ' the secondary screen's top-left corner.
            pt.Offset(100, 100)
            form.Location = pt
            If Maximise Then
                form.WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub
    ''' <summary>
    ''' Displays the original form in the window centermonitor
    ''' </summary>
    Public Sub Display_CenterForm(ByVal frm As Form, Optional ByVal parent As Form = Nothing)
        Dim r As Rectangle
        If parent IsNot Nothing Then
            r = parent.RectangleToScreen(parent.ClientRectangle)
        Else
            r = Screen.FromPoint(frm.Location).WorkingArea
        End If
        ' Integer division; e.g. area width 1920 and form width 800 gives Left + 560. A form
        ' larger than the area gets a negative offset.
        Dim x As Integer = r.Left + (r.Width - frm.Width) \ 2
        Dim y As Integer = r.Top + (r.Height - frm.Height) \ 2
        frm.Location = New Point(x, y)
    End Sub
End Module
