Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono stores a setting that still holds its default value as an empty value, which comes
        ''' back as an empty text after a restart; giving each such setting its value first keeps it.
        ''' </summary>
        Protected Overrides Sub OnSettingsSaving(sender As Object, e As Global.System.ComponentModel.CancelEventArgs)
            For Each v As Global.System.Configuration.SettingsPropertyValue In PropertyValues
                If v.PropertyValue IsNot Nothing AndAlso v.UsingDefaultValue Then Me(v.Name) = v.PropertyValue
            Next
            MyBase.OnSettingsSaving(sender, e)
        End Sub
    End Class
End Namespace
