-- Open projects with their due date (the first open step's, else the project's), current status, staff and
-- location; #0 holds " and ..." filters (on c, s, p, dd), #1 = 1 puts the account number before the contact. The
-- caller adds ORDER BY.
select p.fldProjectID as fldProjectID, c.fldContactID, c.fldCompanyName, c.fldAccountNumber,
    case when {1} = 1 and isnull(c.fldAccountNumber, '') <> '' then c.fldAccountNumber + ' - ' + c.fldCompanyName else c.fldCompanyName end as Contact,
    isnull(pd.fldProjectDesc, '') + case when p.fldProjectYear is null then '' else ' ' + convert(nvarchar(4), p.fldProjectYear) end as ProjectDesc,
    vps.fldProjectStatusDesc as CurrentStatus, pm.FullName as ProjectMgr, pl.FullName as ProjectLead, st.FullName as Staff, loc.fldLocationDesc,
    p.fldProjectReceivedDate as Received, datediff(d, p.fldProjectReceivedDate, getdate()) as InOffice, p.fldPromisedDate, dd.Due,
    isnull(am.FullName, 'None Assigned') as AcctMgr, isnull(am.fldEmployeeID, 0) as AcctMgrID, p.fldProjectNote
from tblProject p
inner join tblContacts c on c.fldContactID = p.fldProjectContactID
inner join (select p2.fldProjectID as DDProjectID, convert(datetime, isnull((select min(x.fldStatusDueDate) from tblProjectStatus x where x.fldProjectID = p2.fldProjectID and x.fldStatusCompleted = 0), p2.fldProjectDueDate)) as Due
            from tblProject p2) dd on dd.DDProjectID = p.fldProjectID
left join tblProjectStatus s on s.fldProjectID = p.fldProjectID and s.fldStatusDescriptionID = p.CurrentStatusDescriptionID
left join valTblProjectDescriptions pd on pd.fldProjectDescriptionID = p.fldProjectDescriptionID
left join valTblProjectStatus vps on vps.fldProjectStatusID = p.CurrentStatusDescriptionID
left join tblEmployees pm on pm.fldEmployeeID = p.fldProjectEmployeeID
left join tblEmployees pl on pl.fldEmployeeID = p.StaffInChargeID
left join tblEmployees st on st.fldEmployeeID = s.fldStatusEmployeeID
left join tblEmployees am on am.fldEmployeeID = c.fldAssignedEmpID
left join valTblLocations loc on loc.fldLocationID = s.fldStatusLocationID
where isnull(p.fldProjectCompleted, 0) = 0 {0}
