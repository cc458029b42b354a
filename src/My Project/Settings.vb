Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Sets every setting to its own value before it is written, so that a setting still at its
        ''' default is saved with that value too (Mono's settings provider writes such a setting empty).
        ''' </summary>
        Private Sub MySettings_SettingsSaving(sender As Object, e As CancelEventArgs) Handles Me.SettingsSaving
            For Each p As Configuration.SettingsProperty In Me.Properties
                Me(p.Name) = Me(p.Name)
            Next
        End Sub
    End Class
End Namespace
