-- The time cards of employee @emp from @beg to @end, one row each (start and end as hh:mi), split into billable,
-- no-charge and paid time off.
select tc.fldTimeCardID, tc.fldTimeCardDate, e.FullName as Name, wc.fldWorkCodeDesc as WorkCode, pd.fldProjectDesc as Project, tc.fldTimeCardNote as Note,
    convert(nvarchar(5), tc.fldTimeCardStartTime, 108) as StartTime, convert(nvarchar(5), tc.fldTimeCardEndTime, 108) as EndTime, isnull(tc.fldTimeCardTotalTime, 0) as TotalTime,
    case when wc.fldPaidTimeOff = 1 then 0 else isnull(tc.fldTimeCardBillableTime, 0) end as Billable,
    case when wc.fldPaidTimeOff = 1 then 0 else isnull(tc.fldTimeCardTotalTime, 0) - isnull(tc.fldTimeCardBillableTime, 0) end as NoCharge,
    case when wc.fldPaidTimeOff = 1 then isnull(tc.fldTimeCardTotalTime, 0) else 0 end as PTO,
    isnull((select sum(x.fldTCExpenseAmount) from tblTimeCardExpense x where x.fldTCExpenseTimeCardID = tc.fldTimeCardID and x.fldTCExpenseReimburse = 1), 0) as Reimbursable,
    0.0 as Regular, 0.0 as OverTime, 0.0 as DoubleOverTime
from tblTimeCard tc
left join tblEmployees e on e.fldEmployeeID = tc.fldTimeCardEmployeeID
left join valTblWorkCodes wc on wc.fldWorkCodeID = tc.fldTimeCardWorkCodeID
left join tblProject p on p.fldProjectID = tc.fldTimeCardProjectID
left join valTblProjectDescriptions pd on pd.fldProjectDescriptionID = p.fldProjectDescriptionID
where tc.fldTimeCardEmployeeID = @emp and tc.fldTimeCardDate >= @beg and tc.fldTimeCardDate < dateadd(d, 1, @end)
order by tc.fldTimeCardDate, tc.fldTimeCardStartTime, tc.fldTimeCardID
