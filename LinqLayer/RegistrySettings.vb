Imports ServiceRegistryHelper

''' <summary>
''' Settings kept in the registry under Software\Dormetro\SecAttr (035's RegistryHelper): one folder per company
''' database; the data layer uses the folder that sorts first.
''' </summary>
Partial Public NotInheritable Class RegistrySettings
    Private Sub New()
    End Sub

    Friend Shared Function SQLConnectionString() As String
        Dim folder = RegistryHelper.CompanyRegistryFolders().OrderBy(Function(x) x).First()
        Return RegistryHelper.CreateSQLConfigFromRegistry(folder, True).SqlConnectionStringFromConfig().ConnectionString
    End Function
End Class
