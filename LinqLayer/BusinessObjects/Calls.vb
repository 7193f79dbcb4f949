''' <summary>A phone call with a contact.</summary>
Partial Public Class Calls
    Inherits BusinessObject(Of tblCall)

    Public Sub New(row As tblCall)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property CallTable As tblCall
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property CallID As Integer
        Get
            Return Row.fldCallID
        End Get
    End Property
End Class
