
-- Date invoice, partial line items: the time billed on invoice @invID (declared by the caller), one line for each
-- date, staff and work code, with its hours, average rate and amount. The staff prints as in DateFullLineItems.sql.
select t.fldTimeCardDate as [Date], case when @printStaff = 0 then '' when @printStaffOptions = 1 then upper(left(isnull(e.fldFirstName, ''), 1) + left(isnull(e.fldLastName, ''), 1))
        when @printStaffOptions = 2 then ltrim(rtrim(isnull(left(nullif(e.fldFirstName, ''), 1) + '. ', '') + isnull(e.fldLastName, ''))) else e.FullName end as Staff,
    w.fldWorkCodeDesc as WorkCode, cast(null as nvarchar(255)) as Description,
    sum(isnull(t.fldTimeCardBillableTime, 0) + isnull(t.fldTimeCardMarkUpHrs, 0)) as Quantity,
    case when sum(isnull(t.fldTimeCardBillableTime, 0)) = 0 then null
         else sum(isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0)) / sum(isnull(t.fldTimeCardBillableTime, 0)) end as Rate,
    sum(isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0) + isnull(t.fldTimeCardMarkUpDollars, 0)) as Amount
from tblTimeCard t
left join tblEmployees e on e.fldEmployeeID = t.fldTimeCardEmployeeID
left join valTblWorkCodes w on w.fldWorkCodeID = t.fldTimeCardWorkCodeID
where t.fldTimeCardInvoiceID = @invID
group by t.fldTimeCardDate, e.fldSortOrder, e.FullName, e.fldFirstName, e.fldLastName, w.fldWorkCodeDesc
order by t.fldTimeCardDate, e.fldSortOrder, w.fldWorkCodeDesc
