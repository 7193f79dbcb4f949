-- WIP reconciliation from #0 to #1, one row per time card with its group (#2: staff, workcode, wcgroup or contact):
-- beginning WIP, new time, billed, adjustments (#3 = 1) and ending WIP; #7 = 1 counts billable expenses. #4 holds
-- " and ..." filters; the caller adds ORDER BY.
select isnull(E.fldEmployeeID, 0) as AcctMgrID, isnull(E.FullName, 'None Assigned') as AcctMgr,
    case '{2}' when 'staff' then r.fldTimeCardEmployeeID when 'workcode' then r.fldTimeCardWorkCodeID when 'wcgroup' then isnull(wc.fldWorkCodeGroupID, 0) else bc.fldContactID end as GroupID,
    case '{2}' when 'staff' then s.FullName when 'workcode' then wc.fldWorkCodeDesc when 'wcgroup' then isnull(wg.fldWorkCodeGroupDescription, '(No Group)') else bc.fldCompanyName end as GroupLabel,
    case '{2}' when 'staff' then s.FullName when 'workcode' then wc.fldWorkCodeDesc when 'wcgroup' then isnull(wg.fldWorkCodeGroupDescription, '(No Group)') else bc.fldCompanyName end as GroupSort,
    r.fldTimeCardDate, bc.fldCompanyName as Contact, s.FullName as Staff, wc.fldWorkCodeDesc,
    r.Beginning, r.NewTime, r.Billed, r.Adjustments, r.Ending
from (
    select m.fldTimeCardContactID, m.fldTimeCardEmployeeID, m.fldTimeCardWorkCodeID, m.fldTimeCardDate, case when m.fldTimeCardDate < '{0}' and isnull(m.fldTimeCardInvoiceCodeID, 1) <> 4 and (m.BilledDate is null or m.BilledDate >= '{0}') then m.Value else 0 end as Beginning,
        case when m.fldTimeCardDate between '{0}' and '{1}' then m.Value else 0 end as NewTime,
        case when m.BilledDate between '{0}' and '{1}' then m.BilledAmount else 0 end as Billed,
        case when {3} = 1 and m.BilledDate between '{0}' and '{1}' then m.BilledAmount - m.Value
             when {3} = 1 and m.fldTimeCardInvoiceCodeID = 4 and m.fldTimeCardDate between '{0}' and '{1}' then -m.Value else 0 end as Adjustments,
        case when m.fldTimeCardDate <= '{1}' and isnull(m.fldTimeCardInvoiceCodeID, 1) <> 4 and (m.BilledDate is null or m.BilledDate > '{1}') then m.Value else 0 end as Ending
        from ( select tc.fldTimeCardID, tc.fldTimeCardDate, tc.fldTimeCardContactID, tc.fldTimeCardEmployeeID, tc.fldTimeCardWorkCodeID, tc.fldTimeCardInvoiceCodeID,
            i.fldInvoiceDate as BilledDate,
            isnull(tc.fldTimeCardBillableTime, 0) * isnull(tc.fldTimeCardBillableRate, 0) + isnull(tc.fldTimeCardMarkUpDollars, 0)
            + case when {7} = 1 then isnull((select sum(x.fldTCExpenseAmount + isnull(x.fldTCExpenseMarkupAmt, 0)) from tblTimeCardExpense x
                                                   where x.fldTCExpenseTimeCardID = tc.fldTimeCardID and x.fldTCExpenseBillable = 1), 0) else 0 end as Value,
            isnull(tc.fldTimeCardBilledAmount, 0) as BilledAmount
        from tblTimeCard tc
        left join tblInvoice i on i.fldInvoiceID = tc.fldTimeCardInvoiceID
        where tc.fldTimeCardBillable = 1 ) m
) r
inner join tblContacts c on c.fldContactID = r.fldTimeCardContactID
inner join tblContacts bc on bc.fldContactID = isnull(c.fldBillingContactID, c.fldContactID)
left join tblEmployees E on E.fldEmployeeID = bc.fldAssignedEmpID
left join tblEmployees s on s.fldEmployeeID = r.fldTimeCardEmployeeID
left join valTblWorkCodes wc on wc.fldWorkCodeID = r.fldTimeCardWorkCodeID
left join valTblWorkCodeGroups wg on wg.fldWorkCodeGroupID = wc.fldWorkCodeGroupID
where (r.Beginning <> 0 or r.NewTime <> 0 or r.Billed <> 0 or r.Adjustments <> 0 or r.Ending <> 0) {4}
