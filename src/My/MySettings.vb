Namespace My
    Partial Friend NotInheritable Class MySettings
        ''' <summary>
        ''' Sets every setting to its own value before a save. Mono writes a setting that was never
        ''' set as an empty value, which reads back as "" or Color.Empty instead of its default.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each setting As System.Configuration.SettingsProperty In Me.Properties
                Me(setting.Name) = Me(setting.Name)
            Next
        End Sub
    End Class
End Namespace
