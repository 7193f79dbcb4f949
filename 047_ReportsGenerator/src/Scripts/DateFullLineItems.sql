
-- Date invoice, full line items: each time card billed on invoice @invID (declared by the caller), by date.
select t.fldTimeCardDate as [Date], e.FullName as Staff, w.fldWorkCodeDesc as WorkCode, t.fldTimeCardNote as Description,
    isnull(t.fldTimeCardBillableTime, 0) + isnull(t.fldTimeCardMarkUpHrs, 0) as Quantity, t.fldTimeCardBillableRate as Rate,
    isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0) + isnull(t.fldTimeCardMarkUpDollars, 0) as Amount
from tblTimeCard t
left join tblEmployees e on e.fldEmployeeID = t.fldTimeCardEmployeeID
left join valTblWorkCodes w on w.fldWorkCodeID = t.fldTimeCardWorkCodeID
where t.fldTimeCardInvoiceID = @invID
order by t.fldTimeCardDate, e.fldSortOrder, t.fldTimeCardID
