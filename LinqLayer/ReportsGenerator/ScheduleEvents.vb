''' <summary>Event types of the staff activity list (activity rows carry them as event_type_id).</summary>
Public Enum ScheduleEvents
    Call_Renamed = 1
    ToDo = 2
    Schedule = 3
    Assignment = 5
    Note = 7
    Project = 8
    TimeCard = 9
End Enum
