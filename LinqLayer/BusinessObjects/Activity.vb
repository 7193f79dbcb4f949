''' <summary>A current activity (event list entry).</summary>
Partial Public Class Activity
    Inherits BusinessObject(Of tblCurrentEvent)

    Public Sub New(row As tblCurrentEvent)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property CurrentEventTable As tblCurrentEvent
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property EventID As Integer
        Get
            Return Row.fldEventID
        End Get
    End Property
End Class
