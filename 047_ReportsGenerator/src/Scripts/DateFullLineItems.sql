
-- Date invoice, full line items: each time card billed on invoice @invID (declared by the caller), by date. The staff
-- prints as the invoice's @printStaff and @printStaffOptions say: none, initials (1), abbreviated (2) or full name.
select t.fldTimeCardDate as [Date], case when @printStaff = 0 then '' when @printStaffOptions = 1 then upper(left(isnull(e.fldFirstName, ''), 1) + left(isnull(e.fldLastName, ''), 1))
        when @printStaffOptions = 2 then ltrim(rtrim(isnull(left(nullif(e.fldFirstName, ''), 1) + '. ', '') + isnull(e.fldLastName, ''))) else e.FullName end as Staff,
    w.fldWorkCodeDesc as WorkCode, t.fldTimeCardNote as Description,
    isnull(t.fldTimeCardBillableTime, 0) + isnull(t.fldTimeCardMarkUpHrs, 0) as Quantity, t.fldTimeCardBillableRate as Rate,
    isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0) + isnull(t.fldTimeCardMarkUpDollars, 0) as Amount
from tblTimeCard t
left join tblEmployees e on e.fldEmployeeID = t.fldTimeCardEmployeeID
left join valTblWorkCodes w on w.fldWorkCodeID = t.fldTimeCardWorkCodeID
where t.fldTimeCardInvoiceID = @invID
order by t.fldTimeCardDate, e.fldSortOrder, t.fldTimeCardID
