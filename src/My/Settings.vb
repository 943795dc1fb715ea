Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono saves a setting that still holds its default value as empty, which would turn
        ''' HsComputer into "" at the next start. Assigning it first makes Mono save its value.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            Me.HsComputer = Me.HsComputer
        End Sub
    End Class
End Namespace
