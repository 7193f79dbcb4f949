-- Open projects grouped by #0 (the primary sort) with their due date, current status, staff and location; #1
-- holds " and ..." filters (on c, s, p, dd), #2 the ORDER BY, #3 = 1 puts the account number before the contact.
select p.fldProjectID as fldProjectID, c.fldContactID, c.fldCompanyName, c.fldAccountNumber,
    case when {3} = 1 and isnull(c.fldAccountNumber, '') <> '' then c.fldAccountNumber + ' - ' + c.fldCompanyName else c.fldCompanyName end as Contact,
    isnull(pd.fldProjectDesc, '') + case when p.fldProjectYear is null then '' else ' ' + convert(nvarchar(4), p.fldProjectYear) end as ProjectDesc,
    vps.fldProjectStatusDesc as CurrentStatus, pm.FullName as ProjectMgr, st.FullName as Staff, loc.fldLocationDesc,
    p.fldProjectReceivedDate as Received, p.fldPromisedDate, dd.Due, isnull(am.FullName, 'None Assigned') as AcctMgr, isnull(am.fldEmployeeID, 0) as AcctMgrID,
    case '{0}' when 'Contact' then c.fldCompanyName when 'Project' then pd.fldProjectDesc when 'Location' then loc.fldLocationDesc
        when 'Current Status' then vps.fldProjectStatusDesc when 'Project Manager' then pm.FullName when 'Assigned Staff' then st.FullName
        else convert(nvarchar(10), dd.Due, 101) end as GroupLabel,
    case '{0}' when 'Contact' then c.fldContactID when 'Project' then p.fldProjectDescriptionID when 'Location' then s.fldStatusLocationID
        when 'Current Status' then p.CurrentStatusDescriptionID when 'Project Manager' then p.fldProjectEmployeeID when 'Assigned Staff' then s.fldStatusEmployeeID
        else 0 end as GroupID
from tblProject p
inner join tblContacts c on c.fldContactID = p.fldProjectContactID
inner join (select p2.fldProjectID as DDProjectID, convert(datetime, isnull((select min(x.fldStatusDueDate) from tblProjectStatus x where x.fldProjectID = p2.fldProjectID and x.fldStatusCompleted = 0), p2.fldProjectDueDate)) as Due
            from tblProject p2) dd on dd.DDProjectID = p.fldProjectID
left join tblProjectStatus s on s.fldProjectID = p.fldProjectID and s.fldStatusDescriptionID = p.CurrentStatusDescriptionID
left join valTblProjectDescriptions pd on pd.fldProjectDescriptionID = p.fldProjectDescriptionID
left join valTblProjectStatus vps on vps.fldProjectStatusID = p.CurrentStatusDescriptionID
left join tblEmployees pm on pm.fldEmployeeID = p.fldProjectEmployeeID
left join tblEmployees st on st.fldEmployeeID = s.fldStatusEmployeeID
left join tblEmployees am on am.fldEmployeeID = c.fldAssignedEmpID
left join valTblLocations loc on loc.fldLocationID = s.fldStatusLocationID
where isnull(p.fldProjectCompleted, 0) = 0 {1}
{2}
