-- WIP reconciliation from #0 to #1 by group (#2: staff, workcode, wcgroup or contact): beginning WIP, new time,
-- billed, adjustments (#3 = 1) and ending WIP; #7 = 1 counts billable expenses. #4 holds " and ..." filters; the caller
-- adds ORDER BY (account manager when grouped by one, then GroupSort).
select x.*, x.GroupLabel as GroupSort from (
select isnull(e.fldEmployeeID, 0) as AcctMgrID, isnull(e.FullName, 'None Assigned') as AcctMgr, e.fldSortOrder as AcctMgrSort, e.fldEmployeeID as AcctMgrEmployeeID,
    case '{2}' when 'staff' then r.fldTimeCardEmployeeID when 'workcode' then r.fldTimeCardWorkCodeID when 'wcgroup' then isnull(wc.fldWorkCodeGroupID, 0) else bc.fldContactID end as GroupID,
    case '{2}' when 'staff' then s.FullName when 'workcode' then wc.fldWorkCodeDesc when 'wcgroup' then isnull(wg.fldWorkCodeGroupDescription, '(No Group)') else bc.fldCompanyName end as GroupLabel,
    sum(r.Beginning) as Beginning, sum(r.NewTime) as NewTime, sum(r.Billed) as Billed, sum(r.Adjustments) as Adjustments, sum(r.Ending) as Ending
from (
    select m.fldTimeCardContactID, m.fldTimeCardEmployeeID, m.fldTimeCardWorkCodeID, case when m.fldTimeCardDate < '{0}' and isnull(m.fldTimeCardInvoiceCodeID, 1) <> 4 and (m.BilledDate is null or m.BilledDate >= '{0}') then m.Value else 0 end as Beginning,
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
left join tblEmployees e on e.fldEmployeeID = bc.fldAssignedEmpID
left join tblEmployees s on s.fldEmployeeID = r.fldTimeCardEmployeeID
left join valTblWorkCodes wc on wc.fldWorkCodeID = r.fldTimeCardWorkCodeID
left join valTblWorkCodeGroups wg on wg.fldWorkCodeGroupID = wc.fldWorkCodeGroupID
where 1 = 1 {4}
group by e.fldEmployeeID, e.FullName, e.fldSortOrder,
    case '{2}' when 'staff' then r.fldTimeCardEmployeeID when 'workcode' then r.fldTimeCardWorkCodeID when 'wcgroup' then isnull(wc.fldWorkCodeGroupID, 0) else bc.fldContactID end,
    case '{2}' when 'staff' then s.FullName when 'workcode' then wc.fldWorkCodeDesc when 'wcgroup' then isnull(wg.fldWorkCodeGroupDescription, '(No Group)') else bc.fldCompanyName end
) x
left join tblEmployees e on e.fldEmployeeID = x.AcctMgrEmployeeID
where x.Beginning <> 0 or x.NewTime <> 0 or x.Billed <> 0 or x.Adjustments <> 0 or x.Ending <> 0
