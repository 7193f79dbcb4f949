''' <summary>An appointment; fldScheduleRepeatID links it to its tblScheduleRepeat record.</summary>
Partial Public Class Schedule
    Inherits BusinessObject(Of tblSchedule)

    Public Sub New(row As tblSchedule)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ScheduleTable As tblSchedule
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property ScheduleID As Integer
        Get
            Return Row.fldScheduleID
        End Get
    End Property
End Class
