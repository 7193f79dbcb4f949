-- Every current employee's hours and reimbursable expenses from @beg to @end (employees without hours only when
-- @ShowZeroAmts = 1); #0 holds an " and ..." filter on the employee (salaried or hourly).
select e.fldEmployeeID as fldTimeCardEmployeeID, e.FullName as Name, isnull(t.TotalTime, 0) as fldTimeCardTotalTime, isnull(t.BillableTime, 0) as fldTimeCardBillableTime,
    isnull(t.PaidTimeOff, 0) as PaidTimeOff, isnull(t.Reimbursables, 0) as Reimbursables, 0.0 as Regular, 0.0 as OverTime, 0.0 as DoubleOverTime
from tblEmployees e
left join (
    select tc.fldTimeCardEmployeeID as EmployeeID,
        sum(case when wc.fldPaidTimeOff = 1 then 0 else isnull(tc.fldTimeCardTotalTime, 0) end) as TotalTime,
        sum(case when wc.fldPaidTimeOff = 1 then 0 else isnull(tc.fldTimeCardBillableTime, 0) end) as BillableTime,
        sum(case when wc.fldPaidTimeOff = 1 then isnull(tc.fldTimeCardTotalTime, 0) else 0 end) as PaidTimeOff,
        sum(isnull((select sum(x.fldTCExpenseAmount) from tblTimeCardExpense x where x.fldTCExpenseTimeCardID = tc.fldTimeCardID and x.fldTCExpenseReimburse = 1), 0)) as Reimbursables
    from tblTimeCard tc
    left join valTblWorkCodes wc on wc.fldWorkCodeID = tc.fldTimeCardWorkCodeID
    where tc.fldTimeCardDate >= @beg and tc.fldTimeCardDate < dateadd(d, 1, @end)
    group by tc.fldTimeCardEmployeeID
) t on t.EmployeeID = e.fldEmployeeID
where e.fldCurrentEmployee = 1 {0} and (@ShowZeroAmts = 1 or isnull(t.TotalTime, 0) + isnull(t.PaidTimeOff, 0) <> 0)
order by isnull(e.fldSortOrder, 999999), e.FullName
