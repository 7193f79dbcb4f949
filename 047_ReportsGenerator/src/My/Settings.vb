Namespace My
    Partial Friend NotInheritable Class MySettings
        ''' <summary>The product database of the typed DataSets' table adapters (the SQL Server stand-in by default).</summary>
        <Global.System.Configuration.ApplicationScopedSetting(),
         Global.System.Configuration.SpecialSetting(Global.System.Configuration.SpecialSetting.ConnectionString),
         Global.System.Configuration.DefaultSettingValue("Data Source=127.0.0.1,14330;Initial Catalog=PelriNorPro;User ID=sa;Password=sa")>
        Public ReadOnly Property PelriNorProConnectionString As String
            Get
                Return CStr(Me("PelriNorProConnectionString"))
            End Get
        End Property
    End Class
End Namespace
