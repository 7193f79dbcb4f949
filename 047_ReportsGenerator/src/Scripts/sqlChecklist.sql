-- Checklist items of every project.
select k.fldProjectID, k.fldStatusID, k.fldItem, k.fldDone
from tblChecklist k
order by k.fldProjectID, k.fldChecklistID
