-- Staff partial invoice #0: the time billed on each line item, one line for each staff member (GroupLabel: the staff
-- member, Description: the line item) with hours, average rate and amount; staff in their sort order.
select sum(isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0) + isnull(t.fldTimeCardMarkUpDollars, 0)) as Amount,
    sum(isnull(t.fldTimeCardBillableTime, 0) + isnull(t.fldTimeCardMarkUpHrs, 0)) as Quantity,
    l.Description, e.fldEmployeeID as GroupID, e.FullName as GroupLabel,
    case when sum(isnull(t.fldTimeCardBillableTime, 0)) = 0 then null
         else sum(isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0)) / sum(isnull(t.fldTimeCardBillableTime, 0)) end as Rate
from tblTimeCard t
inner join InvoiceLineItems l on l.LineItemID = t.fldTimeCardLineItemID
inner join tblEmployees e on e.fldEmployeeID = t.fldTimeCardEmployeeID
where l.InvoiceID = {0}
group by e.fldSortOrder, e.fldEmployeeID, e.FullName, l.SortOrder, l.LineItemID, l.Description
order by e.fldSortOrder, e.FullName, l.SortOrder, l.LineItemID
