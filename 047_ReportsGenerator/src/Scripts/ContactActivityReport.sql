-- Calls, to-dos, project steps, appointments and time cards of contacts dated #0 to #1. The caller adds WHERE
-- (on c, a, P; the dates are in the join) and ORDER BY (a.Date, a.Time, Activity, AssignedBy, Project, Staff, Type).
select c.fldContactID, c.fldCompanyName, a.Activity, a.Date, a.Time, a.Type, a.Description, a.Notes, a.Done,
    s.FullName as Staff, ab.FullName as AssignedBy, pd.fldProjectDesc as Project
from (
    select 'Call' as Activity, fldContactID as ContactID, fldCallDate as Date, fldCallTime as Time, 'Call' as Type, fldSubject as Description,
        fldNotes as Notes, fldCompleted as Done, fldFor as fldEmployeeID, fldCallAssignedByID as AssignedByID, null as ProjectID
    from tblCalls
    union all
    select 'To-Do', fldToDoContactID, fldToDoDate, null, 'To-Do', fldToDoSubject, fldToDoNotes, fldToDoCompleted, fldToDoEmployeeID, fldToDoAssignedByID, null
    from tblToDos
    union all
    select 'Assignment', pj.fldProjectContactID, ps.fldStatusBeginDate, null, vps.fldProjectStatusDesc, vps.fldProjectStatusDesc, ps.fldStatusNote,
        ps.fldStatusCompleted, ps.fldStatusEmployeeID, ps.fldStatusAssignedByID, pj.fldProjectID
    from tblProjectStatus ps inner join tblProject pj on pj.fldProjectID = ps.fldProjectID
    left join valTblProjectStatus vps on vps.fldProjectStatusID = ps.fldStatusDescriptionID
    union all
    select 'Project', fldProjectContactID, fldProjectDueDate, null, 'Project', fldProjectNote, fldProjectNote, fldProjectCompleted, fldProjectEmployeeID, null, fldProjectID
    from tblProject
    union all
    select 'Schedule', fldScheduleContactID, fldScheduleBegin, fldScheduleBegin, 'Appointment', fldDisplayAs, fldScheduleNotes,
        fldScheduleCompleted, fldScheduleEmployeeID, null, null
    from tblSchedule
    union all
    select 'Time Card', fldTimeCardContactID, fldTimeCardDate, fldTimeCardStartTime, 'Time Card', fldTimeCardNote, fldTimeCardNote, cast(1 as bit),
        fldTimeCardEmployeeID, null, fldTimeCardProjectID
    from tblTimeCard
) a
inner join tblContacts c on c.fldContactID = a.ContactID and a.Date between '{0}' and '{1} 23:59:59'
left join tblEmployees s on s.fldEmployeeID = a.fldEmployeeID
left join tblEmployees ab on ab.fldEmployeeID = a.AssignedByID
left join tblProject P on P.fldProjectID = a.ProjectID
left join valTblProjectDescriptions pd on pd.fldProjectDescriptionID = P.fldProjectDescriptionID
