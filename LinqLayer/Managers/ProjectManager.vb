''' <summary>Projects.</summary>
Partial Public Class ProjectManager
    Inherits ManagerBase(Of Project, tblProject)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As tblProject) As Project
        Return New Project(row)
    End Function
End Class
