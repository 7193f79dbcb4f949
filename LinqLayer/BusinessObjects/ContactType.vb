''' <summary>A contact type.</summary>
Partial Public Class ContactType
    Inherits BusinessObject(Of valTblContactType)

    Public Sub New(row As valTblContactType)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ContactTypeTable As valTblContactType
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property ContactTypeID As Integer
        Get
            Return Row.fldContactTypeID
        End Get
    End Property
End Class
