-- Invoices dated #0 to #1 totalled by contact (#3: the caller's invoice status filter), with the office and its
-- group. The caller adds " and ..." filters and ORDER BY.
select C.fldContactID, C.fldCompanyName, C.fldAccountNumber, o.fldCompanyName as fldOffice, isnull(o2.CompanyGroupID, 0) as CompanyGroupID,
    isnull(e.FullName, 'None Assigned') as AcctMgr, s.Invoices, s.Billed, s.Paid, s.Billed - s.Paid as Balance, '' as Note
from (
    select i.fldInvoiceContactID, count(i.fldInvoiceID) as Invoices, sum(isnull(i.fldInvoiceAmount, 0)) as Billed,
        sum(isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi where pi.fldPIInvoiceID = i.fldInvoiceID), 0)) as Paid
    from tblInvoice i
    where i.fldInvoiceDate between '{0}' and '{1}' {3}
    group by i.fldInvoiceContactID
) s
inner join tblContacts C on C.fldContactID = s.fldInvoiceContactID
left join tblMyCompanyInfo o on o.fldCompanyID = C.fldCompanyID
left join tblMyCompanyInfo2 o2 on o2.fldCompanyID = C.fldCompanyID
left join tblEmployees e on e.fldEmployeeID = C.fldAssignedEmpID
where 1 = 1
