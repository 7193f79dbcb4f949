-- AR aging summary: one row per contact from the aging table variable #0 (Aging.GetSql); #2 = 1 shows the
-- extended buckets (91-120, 121-180, over 180). The caller adds the WHERE filters and ORDER BY.
{0}
select C.fldContactID, C.fldCompanyName, C.fldAccountNumber, C.fldMainPhone, C.fldMainExtension,
    isnull(E.FullName, 'None Assigned') as AcctMgr, isnull(bm.FullName, 'None Assigned') as BillMgr,
    a.p1, a.p2, a.p3, case when {2} = 1 then a.p5 else a.p4 end as p4, a.p6, a.p7, a.total
from @aging a
inner join tblContacts C on C.fldContactID = a.fldContactID
left join tblEmployees E on E.fldEmployeeID = C.fldAssignedEmpID
left join tblEmployees bm on bm.fldEmployeeID = C.fldBillingManagerID
