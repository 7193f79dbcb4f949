-- Billing detail of an invoice: its time cards (Placement 1), expenses (2) and mileage (3, at the company's mileage
-- rate when the trip has none), each with the staff member, date, work or expense, note, hours (miles), rate and
-- amount. The caller appends the invoice filter on fldTimeCardInvoiceID and the ORDER BY on T.
select * from (
    select t.fldTimeCardInvoiceID, e.FullName as Staff, isnull(substring(e.fldFirstName, 1, 1) + '. ', '') + isnull(e.fldLastName, '') as FirstInitialLastName,
        t.fldTimeCardDate, 1 as Placement, w.fldWorkCodeDesc as Description, t.fldTimeCardNote as Note,
        isnull(t.fldTimeCardBillableTime, 0) + isnull(t.fldTimeCardMarkUpHrs, 0) as Hours, t.fldTimeCardBillableRate as Rate,
        isnull(t.fldTimeCardBillableTime, 0) * isnull(t.fldTimeCardBillableRate, 0) + isnull(t.fldTimeCardMarkUpDollars, 0) as Amount
    from tblTimeCard t
    left join tblEmployees e on e.fldEmployeeID = t.fldTimeCardEmployeeID
    left join valTblWorkCodes w on w.fldWorkCodeID = t.fldTimeCardWorkCodeID
    union all
    select t.fldTimeCardInvoiceID, e.FullName, isnull(substring(e.fldFirstName, 1, 1) + '. ', '') + isnull(e.fldLastName, ''),
        t.fldTimeCardDate, 2, isnull(ec.fldTCExpenseCodeDesc, 'Expense'), x.fldTCExpenseDesc, null, null,
        isnull(x.fldTCExpenseAmount, 0) + isnull(x.fldTCExpenseMarkupAmt, 0)
    from tblTimeCardExpense x
    inner join tblTimeCard t on t.fldTimeCardID = x.fldTCExpenseTimeCardID
    left join tblEmployees e on e.fldEmployeeID = t.fldTimeCardEmployeeID
    left join valTblTimeCardExpenseCode ec on ec.fldTCExpenseCodeID = x.fldTCExpenseCodeID
    where x.fldTCExpenseBillable = 1
    union all
    select t.fldTimeCardInvoiceID, e.FullName, isnull(substring(e.fldFirstName, 1, 1) + '. ', '') + isnull(e.fldLastName, ''),
        t.fldTimeCardDate, 3, 'Mileage', null, m.fldTCMileageTotal, isnull(m.fldTCMileageCostPerMile, mc.fldMileageRate),
        case when isnull(m.fldTCMileageFlatRate, 0) <> 0 then m.fldTCMileageFlatRate else isnull(m.fldTCMileageTotal, 0) * isnull(m.fldTCMileageCostPerMile, isnull(mc.fldMileageRate, 0)) end
    from tblTimeCardMileage m
    inner join tblTimeCard t on t.fldTimeCardID = m.fldTCMileageTimeCardID
    left join tblEmployees e on e.fldEmployeeID = t.fldTimeCardEmployeeID
    left join tblContacts c on c.fldContactID = t.fldTimeCardContactID
    left join tblMyCompanyInfo mc on mc.fldCompanyID = c.fldCompanyID
    where m.fldTCMileageBillable = 1
) T
