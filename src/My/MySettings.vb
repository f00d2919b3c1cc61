Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono saves every setting that was not changed since it was loaded as an empty value, so
        ''' each one is first set to its own value and the saved file keeps them all.
        ''' </summary>
        Public Overrides Sub Save()
            For Each objProperty As System.Configuration.SettingsProperty In Me.Properties
                Me(objProperty.Name) = Me(objProperty.Name)
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace
