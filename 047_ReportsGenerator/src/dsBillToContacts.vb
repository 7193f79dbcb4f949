''' <summary>Report data (BillToContacts), filled by the report's query.</summary>
Partial Public Class dsBillToContacts
    Inherits DataSet

    Public ReadOnly Property BillToContacts As DataTable = New DataTable("BillToContacts")

    Public Sub New()
        Tables.Add(BillToContacts)
    End Sub
End Class
