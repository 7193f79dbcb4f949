-- Staff activity: calls (1), to-dos (2), appointments (3), project steps (5), notes (7), projects (8), time cards (9)
-- and documents (17), with contact, project, staff, assigning staff and account manager; #0 = 1 puts the account
-- number before the contact. The caller adds WHERE (on a, c, p, e1, e3) and ORDER BY.
select a.event_type_id, a.activity_type, a.activity_date, a.completed as Done, a.completed_date as CompletedDate, a.description, a.Notes,
    isnull(a.fldPriority, 3) as priority, isnull(a.fldPriority, 3) as Priority1,
    a.contact_id, case when {0} = 1 and isnull(c.fldAccountNumber, '') <> '' then c.fldAccountNumber + ' - ' + c.fldCompanyName else c.fldCompanyName end as contact,
    pd.fldProjectDesc as project, e1.FullName as employee, e2.FullName as assigned_by, isnull(e3.FullName, 'None Assigned') as acct_mgr,
    isnull(e3.fldEmployeeID, 0) as acct_mgr_id, isnull(p.fldProjectBudgetHours, 0) as budget_hours
from (
    select 1 as event_type_id, 'Call' as activity_type, fldCallDate as activity_date, fldCompleted as completed, fldCallDateCompleted as completed_date,
        fldSubject as description, fldNotes as Notes, fldPriority, fldContactID as contact_id, fldFor as employee_id,
        fldCallAssignedByID as assigned_by_id, null as project_id, 1 as EventTypeID
    from tblCalls
    union all
    select 2, 'To-Do', fldToDoDate, fldToDoCompleted, fldToDoDateCompleted, fldToDoSubject, fldToDoNotes, fldToDoPriority, fldToDoContactID, fldToDoEmployeeID,
        fldToDoAssignedByID, null, 2
    from tblToDos
    union all
    select 3, 'Appointment', fldScheduleBegin, fldScheduleCompleted, fldScheduleCompletedDate, fldDisplayAs, fldScheduleNotes, fldPriority,
        fldScheduleContactID, fldScheduleEmployeeID, null, null, isnull(fldScheduleTypeID, 3)
    from tblSchedule
    union all
    select 5, 'Assignment', ps.fldStatusBeginDate, ps.fldStatusCompleted, ps.fldStatusCompletedDate, vps.fldProjectStatusDesc, ps.fldStatusNote, null,
        pj.fldProjectContactID, ps.fldStatusEmployeeID, ps.fldStatusAssignedByID, pj.fldProjectID, 5
    from tblProjectStatus ps inner join tblProject pj on pj.fldProjectID = ps.fldProjectID
    left join valTblProjectStatus vps on vps.fldProjectStatusID = ps.fldStatusDescriptionID
    union all
    select 7, 'Note', fldNoteDate, cast(1 as bit), fldNoteDate, fldNoteSubject, fldNoteMemo, null, fldContactID, null, null, null, 7
    from tblNotes
    union all
    select 8, 'Project', fldProjectDueDate, fldProjectCompleted, fldProjectCompleteDate, fldProjectNote, fldProjectNote, null, fldProjectContactID,
        fldProjectEmployeeID, null, fldProjectID, 8
    from tblProject
    union all
    select 9, 'Time Card', fldTimeCardDate, cast(1 as bit), fldTimeCardDate, fldTimeCardNote, fldTimeCardNote, null, fldTimeCardContactID, fldTimeCardEmployeeID, null,
        fldTimeCardProjectID, 9
    from tblTimeCard
    union all
    select 17, 'Document', fldDocumentDate, cast(1 as bit), fldDocumentDate, fldDocumentFileName, fldDocumentNote, null, fldDocumentCompanyID, fldDocumentStaffID, null,
        fldDocumentProjectID, 17
    from tblDocuments
) a
left join tblContacts c on c.fldContactID = a.contact_id
left join tblProject p on p.fldProjectID = a.project_id
left join valTblProjectDescriptions pd on pd.fldProjectDescriptionID = p.fldProjectDescriptionID
left join tblEmployees e1 on e1.fldEmployeeID = a.employee_id
left join tblEmployees e2 on e2.fldEmployeeID = a.assigned_by_id
left join tblEmployees e3 on e3.fldEmployeeID = c.fldAssignedEmpID
