Namespace GalteZa
Partial Friend NotInheritable Class SQLLibConfig

    ''' <summary>
    ''' Application-scoped, so the setting is read-only at run time; when the config file has no
    ''' entry, this template with its braced placeholders is returned.
    ''' </summary>
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),
     Global.System.Configuration.DefaultSettingValueAttribute("Driver={NuoDB};Server={ServerName};Database={DatabaseName};User={Username};Password={Password};")>
    Public ReadOnly Property SQLConnString_NuoDB_ODBC() As String
        Get
            Return CType(Me("SQLConnString_NuoDB_ODBC"), String)
        End Get
    End Property

End Class
End Namespace
