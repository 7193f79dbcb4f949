-- Budget against actual of each project (#0 is the project budget query), with the profit.
select b.fldProjectID, b.BudgetHours, b.BudgetDollars, b.ActualHours, b.ActualDollars, b.Cost, b.Billings, b.Billings - b.Cost as Profit
from ( {0} ) b
order by b.fldProjectID
