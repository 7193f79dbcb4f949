-- Per time card: its value (billable hours at the rate plus markup), its billed amount and the invoice it was billed on.
select tc.fldTimeCardID, tc.fldTimeCardContactID, tc.fldTimeCardProjectID, tc.fldTimeCardInvoiceID, i.fldInvoiceDate, i.fldInvoiceNumber,
    isnull(tc.fldTimeCardBillableTime, 0) * isnull(tc.fldTimeCardBillableRate, 0) + isnull(tc.fldTimeCardMarkUpDollars, 0) as Value,
    isnull(tc.fldTimeCardBilledAmount, 0) as Billed
from tblTimeCard tc
left join tblInvoice i on i.fldInvoiceID = tc.fldTimeCardInvoiceID
