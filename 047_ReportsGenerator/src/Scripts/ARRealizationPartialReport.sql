-- AR realization by invoice dated #0 to #1: billed, collected (payments applied) and the share collected. The
-- caller adds WHERE and ORDER BY.
select C.fldContactID, C.fldCompanyName, C.fldAccountNumber, isnull(E.FullName, 'None Assigned') as AcctMgr,
    I.fldInvoiceNumber, I.fldInvoiceDate, I.fldInvoiceAmount as Billed, x.Collected,
    case when isnull(I.fldInvoiceAmount, 0) = 0 then 0 else 100.0 * x.Collected / I.fldInvoiceAmount end as Realization
from tblInvoice I
inner join (select i2.fldInvoiceID as InvoiceID, isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi where pi.fldPIInvoiceID = i2.fldInvoiceID), 0) as Collected
            from tblInvoice i2 where i2.fldInvoiceDate between '{0}' and '{1}') x on x.InvoiceID = I.fldInvoiceID
inner join tblContacts C on C.fldContactID = I.fldInvoiceContactID
left join tblEmployees E on E.fldEmployeeID = C.fldAssignedEmpID
