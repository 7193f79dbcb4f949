-- Summary-detail invoice #0: each line item (its description, hours, rate and amount), followed by its detail, one
-- line for each staff member whose time it bills (hours, average rate and amount).
select x.GroupID, x.RowType, x.[Date], x.Staff, x.Description, x.Quantity, x.Rate, x.Amount
from (
    select l.LineItemID as GroupID, isnull(l.SortOrder, 999999) as SortOrder, 0 as RowType, l.ServiceDate as [Date], cast(null as nvarchar(101)) as Staff,
        l.Description, l.Quantity, l.Rate, l.Amount, 0 as StaffOrder
    from InvoiceLineItems l
    where l.InvoiceID = {0}
    union all
    select l.LineItemID, isnull(l.SortOrder, 999999), 1, max(t.fldTimeCardDate), e.FullName, null,
        sum(isnull(t.fldTimeCardBillableTime, 0) + isnull(t.fldTimeCardMarkUpHrs, 0)),
        case when sum(isnull(t.fldTimeCardBillableTime, 0)) = 0 then null
             else sum(isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0)) / sum(isnull(t.fldTimeCardBillableTime, 0)) end,
        sum(isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0) + isnull(t.fldTimeCardMarkUpDollars, 0)),
        isnull(e.fldSortOrder, 999999)
    from tblTimeCard t
    inner join InvoiceLineItems l on l.LineItemID = t.fldTimeCardLineItemID
    left join tblEmployees e on e.fldEmployeeID = t.fldTimeCardEmployeeID
    where l.InvoiceID = {0}
    group by l.LineItemID, l.SortOrder, e.FullName, e.fldSortOrder
) x
order by x.SortOrder, x.GroupID, x.RowType, x.StaffOrder, x.Staff
