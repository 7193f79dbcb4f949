-- Full line-item invoice #0: for each line item, its time cards (date, staff, work code, note, hours, rate and
-- amount), then the line item itself as their summary (GroupLabel: its description; hours and amount).
select x.GroupID, x.GroupLabel, x.RowType, x.[Date], x.Staff, x.WorkCode, x.Description, x.Quantity, x.Rate, x.Amount
from (
    select l.LineItemID as GroupID, isnull(l.SortOrder, 999999) as SortOrder, l.Description as GroupLabel, 0 as RowType,
        t.fldTimeCardDate as [Date], e.FullName as Staff, w.fldWorkCodeDesc as WorkCode, t.fldTimeCardNote as Description,
        isnull(t.fldTimeCardBillableTime, 0) + isnull(t.fldTimeCardMarkUpHrs, 0) as Quantity, t.fldTimeCardBillableRate as Rate,
        isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0) + isnull(t.fldTimeCardMarkUpDollars, 0) as Amount
    from tblTimeCard t
    inner join InvoiceLineItems l on l.LineItemID = t.fldTimeCardLineItemID
    left join tblEmployees e on e.fldEmployeeID = t.fldTimeCardEmployeeID
    left join valTblWorkCodes w on w.fldWorkCodeID = t.fldTimeCardWorkCodeID
    where l.InvoiceID = {0}
    union all
    select l.LineItemID, isnull(l.SortOrder, 999999), l.Description, 1, l.ServiceDate, null, null, 'Total ' + isnull(l.Description, ''), l.Quantity, l.Rate, l.Amount
    from InvoiceLineItems l
    where l.InvoiceID = {0}
) x
order by x.SortOrder, x.GroupID, x.RowType, x.[Date]
