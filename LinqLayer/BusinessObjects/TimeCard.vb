''' <summary>Time worked for a contact.</summary>
Partial Public Class TimeCard
    Inherits BusinessObject(Of tblTimeCard)

    Public Sub New(row As tblTimeCard)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property TimeCardTable As tblTimeCard
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property TimeCardID As Integer
        Get
            Return Row.fldTimeCardID
        End Get
    End Property
End Class
