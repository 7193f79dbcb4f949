''' <summary>A contact title.</summary>
Partial Public Class ContactTitle
    Inherits BusinessObject(Of valTblTitle)

    Public Sub New(row As valTblTitle)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property TitleTable As valTblTitle
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property TitleID As Integer
        Get
            Return Row.fldTitleID
        End Get
    End Property
End Class
