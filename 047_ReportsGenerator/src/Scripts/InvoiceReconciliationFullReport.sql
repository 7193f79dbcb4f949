-- Invoices dated #0 to #1, each followed by the payments applied to it (same invoice number), with the office and
-- its group. The caller adds " and ..." filters and ORDER BY.
select C.fldContactID, C.fldCompanyName, C.fldAccountNumber, o.fldCompanyName as fldOffice, isnull(o2.CompanyGroupID, 0) as CompanyGroupID,
    isnull(e.FullName, 'None Assigned') as AcctMgr, I.fldInvoiceNumber, t.RowType, t.TransDate, t.Reference, t.Amount, I.fldInvoiceNote as Note
from tblInvoice I
inner join (
    select i2.fldInvoiceID as InvoiceID, 1 as RowOrder, 'Invoice' as RowType, i2.fldInvoiceDate as TransDate, '' as Reference, isnull(i2.fldInvoiceAmount, 0) as Amount
    from tblInvoice i2
    union all
    select pi.fldPIInvoiceID, 2, 'Payment', p.fldPaymentDate, p.fldPaymentReference, -pi.fldPIAmount
    from tblPaymentInvoice pi inner join tblPayment p on p.fldPaymentID = pi.fldPIPaymentID
) t on t.InvoiceID = I.fldInvoiceID
inner join tblContacts C on C.fldContactID = I.fldInvoiceContactID
left join tblMyCompanyInfo o on o.fldCompanyID = C.fldCompanyID
left join tblMyCompanyInfo2 o2 on o2.fldCompanyID = C.fldCompanyID
left join tblEmployees e on e.fldEmployeeID = C.fldAssignedEmpID
where I.fldInvoiceDate between '{0}' and '{1}'
