-- WIP reconciliation from #0 to #1 by bill-to contact: beginning WIP, new time, billed, adjustments (write-ups,
-- write-downs and write-offs, when #2 = 1) and ending WIP; #4 = 1 counts billable expenses. #3 holds " and ..." filters.
select bc.fldContactID, bc.fldCompanyName, bc.fldAccountNumber, sum(r.Beginning) as Beginning, sum(r.NewTime) as NewTime, sum(r.Billed) as Billed,
    sum(r.Adjustments) as Adjustments, sum(r.Ending) as Ending
from (
    select m.fldTimeCardContactID, case when m.fldTimeCardDate < '{0}' and isnull(m.fldTimeCardInvoiceCodeID, 1) <> 4 and (m.BilledDate is null or m.BilledDate >= '{0}') then m.Value else 0 end as Beginning,
        case when m.fldTimeCardDate between '{0}' and '{1}' then m.Value else 0 end as NewTime,
        case when m.BilledDate between '{0}' and '{1}' then m.BilledAmount else 0 end as Billed,
        case when {2} = 1 and m.BilledDate between '{0}' and '{1}' then m.BilledAmount - m.Value
             when {2} = 1 and m.fldTimeCardInvoiceCodeID = 4 and m.fldTimeCardDate between '{0}' and '{1}' then -m.Value else 0 end as Adjustments,
        case when m.fldTimeCardDate <= '{1}' and isnull(m.fldTimeCardInvoiceCodeID, 1) <> 4 and (m.BilledDate is null or m.BilledDate > '{1}') then m.Value else 0 end as Ending
    from ( select tc.fldTimeCardID, tc.fldTimeCardDate, tc.fldTimeCardContactID, tc.fldTimeCardEmployeeID, tc.fldTimeCardWorkCodeID, tc.fldTimeCardInvoiceCodeID,
            i.fldInvoiceDate as BilledDate,
            isnull(tc.fldTimeCardBillableTime, 0) * isnull(tc.fldTimeCardBillableRate, 0) + isnull(tc.fldTimeCardMarkUpDollars, 0)
            + case when {4} = 1 then isnull((select sum(x.fldTCExpenseAmount + isnull(x.fldTCExpenseMarkupAmt, 0)) from tblTimeCardExpense x
                                                   where x.fldTCExpenseTimeCardID = tc.fldTimeCardID and x.fldTCExpenseBillable = 1), 0) else 0 end as Value,
            isnull(tc.fldTimeCardBilledAmount, 0) as BilledAmount
        from tblTimeCard tc
        left join tblInvoice i on i.fldInvoiceID = tc.fldTimeCardInvoiceID
        where tc.fldTimeCardBillable = 1 ) m
) r
inner join tblContacts c on c.fldContactID = r.fldTimeCardContactID
inner join tblContacts bc on bc.fldContactID = isnull(c.fldBillingContactID, c.fldContactID)
where 1 = 1 {3}
group by bc.fldContactID, bc.fldCompanyName, bc.fldAccountNumber
having sum(r.Beginning) <> 0 or sum(r.NewTime) <> 0 or sum(r.Billed) <> 0 or sum(r.Adjustments) <> 0 or sum(r.Ending) <> 0
order by bc.fldCompanyName
