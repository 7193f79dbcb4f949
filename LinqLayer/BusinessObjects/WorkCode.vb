''' <summary>A work code.</summary>
Partial Public Class WorkCode
    Inherits BusinessObject(Of valTblWorkCode)

    Public Sub New(row As valTblWorkCode)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property WorkCodeTable As valTblWorkCode
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property WorkCodeID As Integer
        Get
            Return Row.fldWorkCodeID
        End Get
    End Property
End Class
