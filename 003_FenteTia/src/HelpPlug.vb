''' <summary>
''' Asks the user with a Yes/No message box and, only on Yes, passes the given string straight to
''' Process.Start; on No nothing happens.
''' </summary>
Public Module HelpPlug

    Public Sub AccessHelp(helpSite As String)
        Dim answer As MsgBoxResult = MsgBox("Open Help?", MsgBoxStyle.YesNo, "Help")
        If answer = vbYes Then
            Process.Start(helpSite)
        End If
    End Sub


    Public Sub RequestFeature(featRequest As String)
        Dim answer As MsgBoxResult = MsgBox("Request Feature?", MsgBoxStyle.YesNo, "Improve")
        If answer = vbYes Then
            Process.Start(featRequest)
        End If
    End Sub

End Module
