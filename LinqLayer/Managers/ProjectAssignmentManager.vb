''' <summary>Project assignments.</summary>
Partial Public Class ProjectAssignmentManager
    Inherits ManagerBase(Of ProjectAssignment, tblProjectStatus)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As tblProjectStatus) As ProjectAssignment
        Return New ProjectAssignment(row)
    End Function
End Class
