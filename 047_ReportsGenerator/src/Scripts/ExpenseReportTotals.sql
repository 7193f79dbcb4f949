-- Expenses of time cards by expense code; #0 is the WHERE on the time cards (staff and dates).
select ec.fldTCExpenseCodeDesc as ExpenseCode, sum(x.fldTCExpenseAmount + isnull(x.fldTCExpenseMarkupAmt, 0)) as Amount,
    sum(case when x.fldTCExpenseReimburse = 1 then x.fldTCExpenseAmount else 0 end) as Reimbursable,
    sum(case when x.fldTCExpenseBillable = 1 then x.fldTCExpenseAmount + isnull(x.fldTCExpenseMarkupAmt, 0) else 0 end) as Billable
from tblTimeCardExpense x
inner join tblTimeCard tc on tc.fldTimeCardID = x.fldTCExpenseTimeCardID
left join valTblTimeCardExpenseCode ec on ec.fldTCExpenseCodeID = x.fldTCExpenseCodeID
{0}
group by ec.fldTCExpenseCodeDesc
order by ec.fldTCExpenseCodeDesc
