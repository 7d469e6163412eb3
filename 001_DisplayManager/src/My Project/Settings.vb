Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Under mono, Save writes a setting that was not changed in this run as an empty value, so
        ' each setting is given its own value again before it is saved.
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each Setting As System.Configuration.SettingsProperty In Properties
                Me(Setting.Name) = Me(Setting.Name)
            Next
        End Sub

    End Class

End Namespace
