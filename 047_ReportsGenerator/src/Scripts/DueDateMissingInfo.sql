-- The missing-information items of the projects that #1 (a WHERE on c, s, p, dd) selects, done flags in (#0).
select m.fldProjectID, m.fldItem, m.fldDone
from tblChecklist m
inner join (select p.fldProjectID as SelectedID from tblProject p
inner join tblContacts c on c.fldContactID = p.fldProjectContactID
inner join (select p2.fldProjectID as DDProjectID, convert(datetime, isnull((select min(x.fldStatusDueDate) from tblProjectStatus x where x.fldProjectID = p2.fldProjectID and x.fldStatusCompleted = 0), p2.fldProjectDueDate)) as Due
            from tblProject p2) dd on dd.DDProjectID = p.fldProjectID
left join tblProjectStatus s on s.fldProjectID = p.fldProjectID and s.fldStatusDescriptionID = p.CurrentStatusDescriptionID {1}) sel on sel.SelectedID = m.fldProjectID
where m.fldMissingInfo = 1 and m.fldDone in ({0})
order by m.fldProjectID, m.fldChecklistID
