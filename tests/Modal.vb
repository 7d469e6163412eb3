Imports System.Reflection
Imports System.Threading

''' <summary>
''' Answers the next message box that opens (on any thread) by closing it, and keeps its title and
''' text, so that a test can click through a path that shows one.
''' </summary>
Public Class Modal
    Public Title As String
    Public Text As String
    Private ReadOnly Seen As New ManualResetEvent(False)

    Public Shared Function WatchNext() As Modal
        Dim m As New Modal
        Dim t As New Thread(AddressOf m.Watch) With {.IsBackground = True}
        t.Start()
        Return m
    End Function

    Private Sub Watch()
        Dim deadline As Date = Date.Now.AddSeconds(20)
        While Date.Now < deadline
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If f.GetType().Name = "MessageBoxForm" AndAlso f.IsHandleCreated Then
                    Title = f.Text
                    Text = String.Join(" ", f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).
                        Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f))))
                    f.BeginInvoke(New Action(AddressOf f.Close))
                    Seen.Set()
                    Return
                End If
            Next
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>Pumps the test thread's messages until the box has been answered, or fails.</summary>
    Public Sub Wait()
        Dim deadline As Date = Date.Now.AddSeconds(20)
        While Not Seen.WaitOne(10) AndAlso Date.Now < deadline
            Application.DoEvents()
        End While
        Assert.True(Seen.WaitOne(0), "no message box was shown")
    End Sub
End Class
