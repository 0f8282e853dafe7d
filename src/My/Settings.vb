Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Under Mono a setting that still holds its default value is saved as an empty value, so the
        ' default would be gone at the next start. Each value is set again before it is saved.
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each Wert As System.Configuration.SettingsPropertyValue In Me.PropertyValues
                Wert.PropertyValue = Wert.PropertyValue
            Next
        End Sub

    End Class

End Namespace
