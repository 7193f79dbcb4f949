-- Invoices dated #0 to #1, one row each with what was paid on it and its note, with the office and its group. The
-- caller adds " and ..." filters and ORDER BY.
select C.fldContactID, C.fldCompanyName, C.fldAccountNumber, o.fldCompanyName as fldOffice, isnull(o2.CompanyGroupID, 0) as CompanyGroupID,
    isnull(e.FullName, 'None Assigned') as AcctMgr, I.fldInvoiceNumber, I.fldInvoiceDate, st.fldInvoiceStatus as Status,
    isnull(I.fldInvoiceAmount, 0) as Billed, x.Paid, isnull(I.fldInvoiceAmount, 0) - x.Paid as Balance, I.fldInvoiceNote as Note
from tblInvoice I
inner join (select i2.fldInvoiceID as InvoiceID, isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi where pi.fldPIInvoiceID = i2.fldInvoiceID), 0) as Paid
            from tblInvoice i2) x on x.InvoiceID = I.fldInvoiceID
inner join tblContacts C on C.fldContactID = I.fldInvoiceContactID
left join valTblInvoiceStatus st on st.fldInvoiceStatusID = I.fldInvoiceStatusID
left join tblMyCompanyInfo o on o.fldCompanyID = C.fldCompanyID
left join tblMyCompanyInfo2 o2 on o2.fldCompanyID = C.fldCompanyID
left join tblEmployees e on e.fldEmployeeID = C.fldAssignedEmpID
where I.fldInvoiceDate between '{0}' and '{1}'
