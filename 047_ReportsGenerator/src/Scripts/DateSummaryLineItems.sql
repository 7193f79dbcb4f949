
-- Date invoice, summary line items: the time billed on invoice @invID (declared by the caller), one line for each
-- date and work code, with its hours and amount.
select t.fldTimeCardDate as [Date], cast(null as nvarchar(101)) as Staff, w.fldWorkCodeDesc as WorkCode, cast(null as nvarchar(255)) as Description,
    sum(isnull(t.fldTimeCardBillableTime, 0) + isnull(t.fldTimeCardMarkUpHrs, 0)) as Quantity, cast(null as money) as Rate,
    sum(isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0) + isnull(t.fldTimeCardMarkUpDollars, 0)) as Amount
from tblTimeCard t
left join valTblWorkCodes w on w.fldWorkCodeID = t.fldTimeCardWorkCodeID
where t.fldTimeCardInvoiceID = @invID
group by t.fldTimeCardDate, w.fldWorkCodeDesc
order by t.fldTimeCardDate, w.fldWorkCodeDesc
