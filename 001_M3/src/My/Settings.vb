Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider saves a setting that still holds its default value (including one
        ''' never read) as an empty value, which then reads back as "" for text settings instead of
        ''' the default. Assigning each such value to itself before saving makes the provider write
        ''' the value itself.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            Dim Value As Object
            For Each Setting As System.Configuration.SettingsProperty In Me.Properties
                Value = Me(Setting.Name)
                If Value IsNot Nothing AndAlso Me.PropertyValues(Setting.Name).UsingDefaultValue Then
                    Me(Setting.Name) = Value
                End If
            Next
        End Sub

    End Class

End Namespace
