-- The checklist items of the current step of the open projects; #0 holds " and ..." filters (on c, s, p, dd).
select k.fldProjectID, k.fldItem, k.fldDone
from tblChecklist k
inner join (select p.fldProjectID as SelectedID, s.fldStatusID as CurrentStepID from tblProject p
inner join tblContacts c on c.fldContactID = p.fldProjectContactID
inner join (select p2.fldProjectID as DDProjectID, convert(datetime, isnull((select min(x.fldStatusDueDate) from tblProjectStatus x where x.fldProjectID = p2.fldProjectID and x.fldStatusCompleted = 0), p2.fldProjectDueDate)) as Due
            from tblProject p2) dd on dd.DDProjectID = p.fldProjectID
left join tblProjectStatus s on s.fldProjectID = p.fldProjectID and s.fldStatusDescriptionID = p.CurrentStatusDescriptionID where isnull(p.fldProjectCompleted, 0) = 0 {0}) sel
    on sel.SelectedID = k.fldProjectID and sel.CurrentStepID = k.fldStatusID
order by k.fldProjectID, k.fldChecklistID
