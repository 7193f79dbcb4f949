''' <summary>Report data (Mileage), filled by the report's query.</summary>
Partial Public Class rptTimeCardStaffMileageDS
    Inherits DataSet

    Public ReadOnly Property Mileage As DataTable = New DataTable("Mileage")

    Public Sub New()
        Tables.Add(Mileage)
    End Sub
End Class
