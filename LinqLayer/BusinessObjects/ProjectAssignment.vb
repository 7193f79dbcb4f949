''' <summary>A staff assignment (status row) of a project.</summary>
Partial Public Class ProjectAssignment
    Inherits BusinessObject(Of tblProjectStatus)

    Public Sub New(row As tblProjectStatus)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ProjectStatusTable As tblProjectStatus
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property StatusID As Integer
        Get
            Return Row.fldStatusID
        End Get
    End Property
End Class
