''' <summary>Report data (Expenses), filled by the report's query.</summary>
Partial Public Class rptTimeCardStaffExpenseDS
    Inherits DataSet

    Public ReadOnly Property Expenses As DataTable = New DataTable("Expenses")

    Public Sub New()
        Tables.Add(Expenses)
    End Sub
End Class
