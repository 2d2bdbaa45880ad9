Namespace My

    ' Mono's settings provider saves a setting that still holds its default as an empty value,
    ' which reads back as "" for a String and as Color.Empty for a Color, and its Reset leaves the
    ' saved values in place. So Save assigns every value before saving, and Reset assigns every
    ' default and saves.
    Partial Friend NotInheritable Class MySettings

        Public Overrides Sub Save()
            For Each p As Global.System.Configuration.SettingsProperty In Properties
                Me(p.Name) = Me(p.Name)
            Next
            MyBase.Save()
        End Sub

        Public Shadows Sub Reset()
            For Each p As Global.System.Configuration.SettingsProperty In Properties
                Me(p.Name) = New Global.System.Configuration.SettingsPropertyValue(p).PropertyValue
            Next
            Save()
        End Sub

    End Class

End Namespace
