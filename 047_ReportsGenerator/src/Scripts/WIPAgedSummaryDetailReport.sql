-- Unbilled time dated #0 to #1, one row per time card in the age column of its days before #1; #2 = 1 adds
-- billable expenses. The caller adds " and ..." filters and ORDER BY.
select c.fldContactID, c.fldCompanyName, c.fldAccountNumber, isnull(E.FullName, 'None Assigned') as AcctMgr, isnull(BM.FullName, 'None Assigned') as BillMgr,
    t.fldTimeCardDate, t.Staff, t.WorkCode,
    case when t.Days <= 30 then t.Amount else 0 end as Days0to30,
    case when t.Days between 31 and 60 then t.Amount else 0 end as Days31to60,
    case when t.Days between 61 and 90 then t.Amount else 0 end as Days61to90,
    case when t.Days > 90 then t.Amount else 0 end as Over90,
    t.Amount as Total
from (
    select tc.fldTimeCardContactID as ContactID, tc.fldTimeCardDate, s.FullName as Staff, wc.fldWorkCodeDesc as WorkCode,
        datediff(d, tc.fldTimeCardDate, '{1}') as Days,
        isnull(tc.fldTimeCardBillableTime, 0) * isnull(tc.fldTimeCardBillableRate, 0) + isnull(tc.fldTimeCardMarkUpDollars, 0)
        + case when {2} = 1 then isnull((select sum(x.fldTCExpenseAmount + isnull(x.fldTCExpenseMarkupAmt, 0)) from tblTimeCardExpense x
                                         where x.fldTCExpenseTimeCardID = tc.fldTimeCardID and x.fldTCExpenseBillable = 1), 0) else 0 end as Amount
    from tblTimeCard tc
    left join tblEmployees s on s.fldEmployeeID = tc.fldTimeCardEmployeeID
    left join valTblWorkCodes wc on wc.fldWorkCodeID = tc.fldTimeCardWorkCodeID
    where isnull(tc.fldTimeCardInvoiceCodeID, 1) = 1 and tc.fldTimeCardBillable = 1 and tc.fldTimeCardDate between '{0}' and '{1}'
) t
inner join tblContacts c on c.fldContactID = t.ContactID
inner join tblContacts bc on bc.fldContactID = isnull(c.fldBillingContactID, c.fldContactID)
left join tblEmployees E on E.fldEmployeeID = bc.fldAssignedEmpID
left join tblEmployees BM on BM.fldEmployeeID = bc.fldBillingManagerID
where 1 = 1
