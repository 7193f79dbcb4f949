-- Employee @emp's hours by day from @beg to @end (days without hours only when @ShowZeroAmts = 1), with the total
-- columns the report fills on the first row.
select @emp as fldTimeCardEmployeeID, e.FullName as Name, d.fldTimeCardDate, d.fldTimeCardTotalTime, d.fldTimeCardBillableTime, d.PaidTimeOff, d.Reimbursables,
    0.0 as Regular, 0.0 as OverTime, 0.0 as DoubleOverTime, 0.0 as TotalRegularHours, 0.0 as TotalOverTimeHours, 0.0 as TotalDoubleTimeHours,
    0.0 as TotalPTOHours, 0.0 as TotalHours, 0.0 as TotalBillableHours, 0.0 as TotalReimbursable
from (
    select tc.fldTimeCardDate,
        sum(case when wc.fldPaidTimeOff = 1 then 0 else isnull(tc.fldTimeCardTotalTime, 0) end) as fldTimeCardTotalTime,
        sum(case when wc.fldPaidTimeOff = 1 then 0 else isnull(tc.fldTimeCardBillableTime, 0) end) as fldTimeCardBillableTime,
        sum(case when wc.fldPaidTimeOff = 1 then isnull(tc.fldTimeCardTotalTime, 0) else 0 end) as PaidTimeOff,
        sum(isnull((select sum(x.fldTCExpenseAmount) from tblTimeCardExpense x where x.fldTCExpenseTimeCardID = tc.fldTimeCardID and x.fldTCExpenseReimburse = 1), 0)) as Reimbursables
    from tblTimeCard tc
    left join valTblWorkCodes wc on wc.fldWorkCodeID = tc.fldTimeCardWorkCodeID
    where tc.fldTimeCardEmployeeID = @emp and tc.fldTimeCardDate >= @beg and tc.fldTimeCardDate < dateadd(d, 1, @end)
    group by tc.fldTimeCardDate
) d
left join tblEmployees e on e.fldEmployeeID = @emp
where @ShowZeroAmts = 1 or d.fldTimeCardTotalTime + d.PaidTimeOff <> 0
order by d.fldTimeCardDate
