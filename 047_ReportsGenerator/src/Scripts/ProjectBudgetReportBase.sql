-- Budget against actual per project: budgeted hours and dollars, hours and value worked, cost and billed (#0 is the
-- per time card billing query); #1 and #2 hold " and ..." filters on p, #3 = 1 keeps projects without budget only.
select p.fldProjectID, p.fldProjectContactID, isnull(p.fldProjectBudgetHours, 0) as BudgetHours, isnull(p.fldProjectBudgetAmount, 0) as BudgetDollars,
    isnull((select sum(tc.fldTimeCardTotalTime) from tblTimeCard tc where tc.fldTimeCardProjectID = p.fldProjectID), 0) as ActualHours,
    isnull((select sum(b.Value) from ( {0} ) b where b.fldTimeCardProjectID = p.fldProjectID), 0) as ActualDollars,
    isnull((select sum(tc.fldTimeCardTotalTime * isnull(e.fldCostRate, 0)) from tblTimeCard tc left join tblEmployees e on e.fldEmployeeID = tc.fldTimeCardEmployeeID
            where tc.fldTimeCardProjectID = p.fldProjectID), 0) as Cost,
    isnull((select sum(b.Billed) from ( {0} ) b where b.fldTimeCardProjectID = p.fldProjectID), 0) as Billings
from tblProject p
where ({3} = 0 or p.fldProjectBudgetAmount is null) {1} {2}
