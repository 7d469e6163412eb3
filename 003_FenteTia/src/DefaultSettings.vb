''' <summary>
''' Keeps one primary server address in a private shared field and returns it unchanged to callers.
''' </summary>
Public Class DefaultSettings
    Private Shared PrimaryServer As String = "172.16.94.10"

    Public Shared Function GetPrimaryServerIP() As String
        Return PrimaryServer
    End Function

End Class
