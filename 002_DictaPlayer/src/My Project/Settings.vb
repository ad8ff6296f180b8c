Namespace My
    Partial Friend NotInheritable Class MySettings
        ''' <summary>
        ''' Mono saves a setting that still holds its default as an empty value, which then replaces
        ''' the default; assigning each setting its value first saves it as it stands.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each Setting As System.Configuration.SettingsProperty In Properties
                Me(Setting.Name) = Me(Setting.Name)
            Next
        End Sub
    End Class
End Namespace
