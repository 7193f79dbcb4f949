-- The billable expenses and mileage of the time cards billed on invoice #1; mileage without its own cost per mile
-- is charged at the mileage rate of company #0, and a flat rate replaces miles times cost.
select t.fldTimeCardDate as [Date], 'Expense' as [Type], isnull(ec.fldTCExpenseCodeDesc + ': ', '') + isnull(e.fldTCExpenseDesc, '') as Description,
    cast(null as float) as Miles, cast(null as money) as Rate, isnull(e.fldTCExpenseAmount, 0) + isnull(e.fldTCExpenseMarkupAmt, 0) as Amount
from tblTimeCardExpense e
inner join tblTimeCard t on t.fldTimeCardID = e.fldTCExpenseTimeCardID
left join valTblTimeCardExpenseCode ec on ec.fldTCExpenseCodeID = e.fldTCExpenseCodeID
where t.fldTimeCardInvoiceID = {1} and e.fldTCExpenseBillable = 1
union all
select t.fldTimeCardDate, 'Mileage', 'Mileage', m.fldTCMileageTotal,
    isnull(m.fldTCMileageCostPerMile, (select fldMileageRate from tblMyCompanyInfo where fldCompanyID = {0})),
    case when isnull(m.fldTCMileageFlatRate, 0) <> 0 then m.fldTCMileageFlatRate
         else isnull(m.fldTCMileageTotal, 0) * isnull(m.fldTCMileageCostPerMile, (select fldMileageRate from tblMyCompanyInfo where fldCompanyID = {0})) end
from tblTimeCardMileage m
inner join tblTimeCard t on t.fldTimeCardID = m.fldTCMileageTimeCardID
where t.fldTimeCardInvoiceID = {1} and m.fldTCMileageBillable = 1
order by 1, 2
