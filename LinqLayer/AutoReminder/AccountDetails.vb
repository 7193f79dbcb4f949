Imports ServiceRegistryHelper

''' <summary>The company databases configured on this machine: one registry folder each (035's RegistryHelper).</summary>
Partial Public NotInheritable Class AccountDetails
    Private Sub New()
    End Sub

    Public Shared Function GetDetails() As List(Of String)
        Return RegistryHelper.CompanyRegistryFolders().ToList()
    End Function
End Class

Partial Public NotInheritable Class RegistrySettings
    ''' <summary>Set by the AutoReminder engine before it reads a company's connection from the registry.</summary>
    Public Shared Property UseFakeReg As Boolean
End Class
