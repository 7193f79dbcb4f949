''' <summary>A project of a contact.</summary>
Partial Public Class Project
    Inherits BusinessObject(Of tblProject)

    Public Sub New(row As tblProject)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ProjectTable As tblProject
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property ProjectID As Integer
        Get
            Return Row.fldProjectID
        End Get
    End Property
End Class
