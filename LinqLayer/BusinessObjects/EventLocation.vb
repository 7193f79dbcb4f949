''' <summary>An appointment location.</summary>
Partial Public Class EventLocation
    Inherits BusinessObject(Of valTblLocation)

    Public Sub New(row As valTblLocation)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property LocationTable As valTblLocation
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property LocationID As Integer
        Get
            Return Row.fldLocationID
        End Get
    End Property
End Class
