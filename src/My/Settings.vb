Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Mono saves a setting that nothing read since the start as empty, which the next start
        ' can't convert; read and set back, each setting saves its value.
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each p As System.Configuration.SettingsProperty In Properties
                Me(p.Name) = Me(p.Name)
            Next
        End Sub

    End Class

End Namespace
