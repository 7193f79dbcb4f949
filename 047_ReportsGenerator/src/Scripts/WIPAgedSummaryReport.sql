-- Unbilled time dated #0 to #1 by contact, aged by days before #1; #2 = 1 adds billable expenses. The caller
-- adds " and ..." filters and ORDER BY.
select c.fldContactID, c.fldCompanyName, c.fldAccountNumber, isnull(E.FullName, 'None Assigned') as AcctMgr, isnull(BM.FullName, 'None Assigned') as BillMgr,
    w.Days0to30, w.Days31to60, w.Days61to90, w.Over90, w.Total
from tblContacts c
inner join (
    select t.ContactID,
        sum(case when t.Days <= 30 then t.Amount else 0 end) as Days0to30,
        sum(case when t.Days between 31 and 60 then t.Amount else 0 end) as Days31to60,
        sum(case when t.Days between 61 and 90 then t.Amount else 0 end) as Days61to90,
        sum(case when t.Days > 90 then t.Amount else 0 end) as Over90,
        sum(t.Amount) as Total
    from (
        select tc.fldTimeCardContactID as ContactID, datediff(d, tc.fldTimeCardDate, '{1}') as Days,
            isnull(tc.fldTimeCardBillableTime, 0) * isnull(tc.fldTimeCardBillableRate, 0) + isnull(tc.fldTimeCardMarkUpDollars, 0)
            + case when {2} = 1 then isnull((select sum(x.fldTCExpenseAmount + isnull(x.fldTCExpenseMarkupAmt, 0)) from tblTimeCardExpense x
                                             where x.fldTCExpenseTimeCardID = tc.fldTimeCardID and x.fldTCExpenseBillable = 1), 0) else 0 end as Amount
        from tblTimeCard tc
        where isnull(tc.fldTimeCardInvoiceCodeID, 1) = 1 and tc.fldTimeCardBillable = 1 and tc.fldTimeCardDate between '{0}' and '{1}'
    ) t
    group by t.ContactID
) w on w.ContactID = c.fldContactID
inner join tblContacts bc on bc.fldContactID = isnull(c.fldBillingContactID, c.fldContactID)
left join tblEmployees E on E.fldEmployeeID = bc.fldAssignedEmpID
left join tblEmployees BM on BM.fldEmployeeID = bc.fldBillingManagerID
where 1 = 1
