-- AR realization by contact for invoices dated #0 to #1: billed, collected (payments applied) and the share
-- collected. The caller adds WHERE, "group by I.fldInvoiceContactID, E.fldEmployeeID" and ORDER BY.
select I.fldInvoiceContactID as fldContactID, min(C.fldCompanyName) as fldCompanyName, min(C.fldAccountNumber) as fldAccountNumber,
    isnull(min(E.FullName), 'None Assigned') as AcctMgr, E.fldEmployeeID as AcctMgrID, count(I.fldInvoiceID) as Invoices,
    sum(I.fldInvoiceAmount) as Billed,
    sum(isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi where pi.fldPIInvoiceID = I.fldInvoiceID), 0)) as Collected,
    case when sum(I.fldInvoiceAmount) = 0 then 0 else
        100.0 * sum(isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi where pi.fldPIInvoiceID = I.fldInvoiceID), 0)) / sum(I.fldInvoiceAmount) end as Realization
from tblInvoice I
inner join tblContacts C on C.fldContactID = I.fldInvoiceContactID and I.fldInvoiceDate between '{0}' and '{1}'
left join tblEmployees E on E.fldEmployeeID = C.fldAssignedEmpID
