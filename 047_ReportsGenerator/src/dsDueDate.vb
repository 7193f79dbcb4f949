''' <summary>Report data (partial, full, worklist, missinginfo, budget, notes), filled by the report's query.</summary>
Partial Public Class dsDueDate
    Inherits DataSet

    Public ReadOnly Property _partial As DataTable = New DataTable("partial")
    Public ReadOnly Property full As DataTable = New DataTable("full")
    Public ReadOnly Property worklist As DataTable = New DataTable("worklist")
    Public ReadOnly Property missinginfo As DataTable = New DataTable("missinginfo")
    Public ReadOnly Property budget As DataTable = New DataTable("budget")
    Public ReadOnly Property notes As DataTable = New DataTable("notes")

    Public Sub New()
        Tables.Add(_partial)
        Tables.Add(full)
        Tables.Add(worklist)
        Tables.Add(missinginfo)
        Tables.Add(budget)
        Tables.Add(notes)
    End Sub
End Class
