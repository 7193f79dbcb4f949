''' <summary>A company's reminder intervals for one event type.</summary>
Partial Public Class AutoReminderIntervalManager
    Inherits ManagerBase(Of AutoReminderInterval, tblAutoReminderInterval)

    Public Sub New(companyID As String, typeID As Integer)
        Dim company = CInt(companyID)
        AddRange(db.tblAutoReminderIntervals.Where(Function(x) x.fldCompanyID = company AndAlso x.fldEventTypeID = typeID).
                 AsEnumerable().Select(Function(x) Wrap(x)))
    End Sub

    Protected Overrides Function Wrap(row As tblAutoReminderInterval) As AutoReminderInterval
        Return New AutoReminderInterval(row)
    End Function
End Class
