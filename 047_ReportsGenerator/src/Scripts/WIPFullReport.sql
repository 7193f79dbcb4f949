-- Unbilled time (WIP) from #0 to #1, one row per time card with its contact, bill-to contact, project, work code
-- and staff. The caller adds " and ..." filters and ORDER BY.
select bc.fldContactID as BillToContactID, bc.fldCompanyName as BillToContact, c.fldContactID as ContactID, c.fldCompanyName as Contact,
    isnull(tc.fldTimeCardProjectID, 0) as ProjectID, isnull(pd.ProjectDesc, '(No Project)') as Project,
    isnull(e1.fldEmployeeID, 0) as AcctMgrID, isnull(e1.FullName, 'None Assigned') as AcctMgr,
    isnull(wc.fldWorkCodeGroupID, 0) as WorkCodeGroupID, isnull(wg.fldWorkCodeGroupDescription, '(No Group)') as WorkCodeGroup,
    e2.FullName as Staff, wc.fldWorkCodeDesc as WorkCode, isnull(p.fldProjectBudgetAmount, 0) as ProjectBudget,
    tc.fldTimeCardDate, isnull(tc.fldTimeCardTotalTime, 0) as TotalHrs, isnull(tc.fldTimeCardBillableTime, 0) as BillableHrs,
    isnull(tc.fldTimeCardBillableRate, 0) as Rate, isnull(tc.fldTimeCardMarkUpDollars, 0) as MarkupUSD, isnull(tc.fldTimeCardMarkUpHrs, 0) as MarkupHrs,
    tc.fldTimeCardNote as Note, ic.fldInvoiceCodeDesc as BillingCode, tc.fldTimeCardID,
    case when exists (select 1 from tblTimeCardExpense x where x.fldTCExpenseTimeCardID = tc.fldTimeCardID) then 1 else 0 end as HasExpenses,
    case when exists (select 1 from tblTimeCardMileage m where m.fldTCMileageTimeCardID = tc.fldTimeCardID) then 1 else 0 end as HasMileage,
    isnull((select sum(x.fldTCExpenseAmount + isnull(x.fldTCExpenseMarkupAmt, 0)) from tblTimeCardExpense x where x.fldTCExpenseTimeCardID = tc.fldTimeCardID and x.fldTCExpenseBillable = 1), 0)
      + isnull((select sum(isnull(m.fldTCMileageTotal, 0) * isnull(m.fldTCMileageCostPerMile, 0) + isnull(m.fldTCMileageFlatRate, 0)) from tblTimeCardMileage m where m.fldTCMileageTimeCardID = tc.fldTimeCardID and m.fldTCMileageBillable = 1), 0) as ExpenseMileageAmount,
    vps.fldProjectStatusDesc as ProjectCurrentStatus, isnull(e2.fldBillingRate, 0) as StaffRate, 0 as NeedsContactSubGroup,
    isnull(bc.fldEntityTypeID, 0) as EntityTypeID, et.fldEntityType as EntityTypeDesc,
    (select max(li.fldInvoiceAmount) from tblInvoice li where li.fldInvoiceContactID = bc.fldContactID
        and li.fldInvoiceDate = (select max(l2.fldInvoiceDate) from tblInvoice l2 where l2.fldInvoiceContactID = bc.fldContactID)) as LastInvoice
from tblTimeCard tc
inner join tblContacts c on c.fldContactID = tc.fldTimeCardContactID
inner join tblContacts bc on bc.fldContactID = isnull(c.fldBillingContactID, c.fldContactID)
left join tblEmployees e1 on e1.fldEmployeeID = bc.fldAssignedEmpID
left join tblEmployees e2 on e2.fldEmployeeID = tc.fldTimeCardEmployeeID
left join valTblWorkCodes wc on wc.fldWorkCodeID = tc.fldTimeCardWorkCodeID
left join valTblWorkCodes wdr on wdr.fldWorkCodeID = tc.fldTimeCardWorkCodeID
left join valTblWorkCodeGroups wg on wg.fldWorkCodeGroupID = wc.fldWorkCodeGroupID
left join tblProject p on p.fldProjectID = tc.fldTimeCardProjectID
left join (select fldProjectDescriptionID as DescriptionID, fldProjectDesc as ProjectDesc from valTblProjectDescriptions) pd on pd.DescriptionID = p.fldProjectDescriptionID
left join valTblProjectStatus vps on vps.fldProjectStatusID = p.CurrentStatusDescriptionID
left join valTblEntityTypes et on et.fldEntityTypeID = bc.fldEntityTypeID
left join valTblInvoiceCodes ic on ic.fldInvoiceCodeID = tc.fldTimeCardInvoiceCodeID
where isnull(tc.fldTimeCardInvoiceCodeID, 1) = 1 and tc.fldTimeCardBillable = 1 and tc.fldTimeCardDate between '{0}' and '{1}'
