''' <summary>Appointments, with the repeat records (tblScheduleRepeat) that group the occurrences of a series.</summary>
Partial Public Class ScheduleManager
    Inherits ManagerBase(Of Schedule, tblSchedule)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As tblSchedule) As Schedule
        Return New Schedule(row)
    End Function

    ''' <summary>Inserts an empty repeat record and returns it with its new fldScheduleRepeatID.</summary>
    Public Function CreateBlankRepeatingRecord() As tblScheduleRepeat
        Dim repeat As New tblScheduleRepeat
        db.tblScheduleRepeats.InsertOnSubmit(repeat)
        db.SubmitChanges()
        Return repeat
    End Function

    ''' <summary>
    ''' Writes a repeat record, which may come from another manager's context: its columns are copied onto this
    ''' context's row of the same ID (a record not yet in the table is inserted).
    ''' </summary>
    Public Sub UpdateRepeatRecord(repeat As tblScheduleRepeat)
        Dim id = repeat.fldScheduleRepeatID
        Dim current = db.tblScheduleRepeats.FirstOrDefault(Function(x) x.fldScheduleRepeatID = id)
        If current Is Nothing Then
            db.tblScheduleRepeats.InsertOnSubmit(repeat)
        ElseIf current IsNot repeat Then
            For Each member In db.Mapping.GetMetaType(GetType(tblScheduleRepeat)).PersistentDataMembers
                If Not member.IsAssociation AndAlso Not member.IsPrimaryKey Then
                    member.MemberAccessor.SetBoxedValue(current, member.MemberAccessor.GetBoxedValue(repeat))
                End If
            Next
        End If
        db.SubmitChanges()
    End Sub

    ''' <summary>Deletes every appointment of the series and its repeat record.</summary>
    Public Sub DeleteRepeatingGroup(repeatID As Integer)
        Dim occurrences = db.tblSchedules.Where(Function(x) x.fldScheduleRepeatID = repeatID).ToList()
        db.tblSchedules.DeleteAllOnSubmit(occurrences)
        db.tblScheduleRepeats.DeleteAllOnSubmit(db.tblScheduleRepeats.Where(Function(x) x.fldScheduleRepeatID = repeatID))
        db.SubmitChanges()
        RemoveAll(Function(x) occurrences.Contains(x.ScheduleTable))
    End Sub
End Class
