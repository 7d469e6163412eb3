Imports System.Threading
Imports FenteTia

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets a label's text from any thread; off the UI thread the change is passed to the
    ''' control's own thread.
    ''' </summary>
    Private Sub UpdateText(ByVal Target As Control, ByVal Text As String)
        If Target.InvokeRequired Then
            Target.BeginInvoke(New Action(Of Control, String)(AddressOf UpdateText), Target, Text)
        Else
            Target.Text = Text
        End If
    End Sub

    ''' <summary>
    ''' Sets a picture box's image from any thread, in the same way as UpdateText.
    ''' </summary>
    Private Sub UpdateImage(ByVal Target As PictureBox, ByVal Picture As Image)
        If Target.InvokeRequired Then
            Target.BeginInvoke(New Action(Of PictureBox, Image)(AddressOf UpdateImage), Target, Picture)
        Else
            Target.Image = Picture
        End If
    End Sub
End Class
