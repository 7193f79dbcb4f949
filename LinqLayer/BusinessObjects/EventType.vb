''' <summary>An appointment (event) type, kept in the schedule colour table.</summary>
Partial Public Class EventType
    Inherits BusinessObject(Of valTblScheduleColor)

    Public Sub New(row As valTblScheduleColor)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ScheduleColorTable As valTblScheduleColor
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property EventTypeID As Integer
        Get
            Return Row.fldScheduleColorID
        End Get
    End Property
End Class
