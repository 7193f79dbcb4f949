''' <summary>
''' The contacts the filing dialog offers: the current contacts of the signed-in employee's company, as LinqLayer
''' lists them, read on this program's connection.
''' </summary>
Public Class ContactNameManager
    Inherits LinqLayer.ContactNameManager

    Public Sub New()
        MyBase.New(True, EmployeeCompanyID())
    End Sub

    Private Shared Function EmployeeCompanyID() As Integer
        LinqLayer.Utility.ForceOverrideSQLConnectionString(Utility.GetSQLConnectionString)
        Return DataStoreRepository.GetEmployeeCompanyID(RegistrySettings.EmployeeID)
    End Function
End Class
