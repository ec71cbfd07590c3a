' Compiled into each part that has My.Settings (see Directory.Build.props). Mono's settings
' provider writes a setting that still holds its default value as an empty value, which the next
' start then reads back in place of the default; giving each value to itself first makes Save
' write them all.
Namespace My
    Partial Friend NotInheritable Class MySettings
        Public Overrides Sub Save()
            For Each Value As Global.System.Configuration.SettingsPropertyValue In PropertyValues
                Value.PropertyValue = Value.PropertyValue
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace
