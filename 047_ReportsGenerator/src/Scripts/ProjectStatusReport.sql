-- Projects with their current step (status, staff, location, dates) and latest note; #0 = 1 puts the account
-- number before the contact. The caller adds WHERE (on c, ps, p, vPS) and ORDER BY.
select p.fldProjectID as fldProjectID, c.fldContactID, c.fldAssignedEmpID, c.fldAccountNumber,
    case when {0} = 1 and isnull(c.fldAccountNumber, '') <> '' then c.fldAccountNumber + ' - ' + c.fldCompanyName else c.fldCompanyName end as fldCompanyName,
    pd.fldProjectDesc as ProjectDesc, pm.FullName as ProjMgr, st.FullName as Staff, isnull(vPS.fldProjectStatusDesc, 'Unprocessed') as fldProjectStatusDesc,
    ps.fldStatusBeginDate, datediff(d, ps.fldStatusBeginDate, getdate()) as WithStaff, loc.fldLocationDesc, p.fldProjectReceivedDate,
    datediff(d, p.fldProjectReceivedDate, getdate()) as InOffice, p.fldPromisedDate, p.fldProjectDueDate,
    (select max(n.fldProjectNoteDate) from tblProjectNotes n where n.fldProjectID = p.fldProjectID) as fldProjectNoteDate,
    (select max(n.fldProjectNote) from tblProjectNotes n where n.fldProjectID = p.fldProjectID
        and n.fldProjectNoteDate = (select max(n2.fldProjectNoteDate) from tblProjectNotes n2 where n2.fldProjectID = p.fldProjectID)) as ProjectNote
from tblProject p
inner join tblContacts c on c.fldContactID = p.fldProjectContactID
left join tblProjectStatus ps on ps.fldProjectID = p.fldProjectID and ps.fldStatusDescriptionID = p.CurrentStatusDescriptionID
left join valTblProjectStatus vPS on vPS.fldProjectStatusID = p.CurrentStatusDescriptionID
left join valTblProjectDescriptions pd on pd.fldProjectDescriptionID = p.fldProjectDescriptionID
left join tblEmployees pm on pm.fldEmployeeID = p.fldProjectEmployeeID
left join tblEmployees st on st.fldEmployeeID = ps.fldStatusEmployeeID
left join tblEmployees AMgr on AMgr.fldEmployeeID = c.fldAssignedEmpID
left join valTblLocations loc on loc.fldLocationID = ps.fldStatusLocationID
