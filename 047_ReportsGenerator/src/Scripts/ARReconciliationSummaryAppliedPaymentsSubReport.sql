-- Payments received from #0 to #1 (offices #2, or all) and the invoices each was applied to.
select p.fldPaymentDate, c.fldCompanyName, p.fldPaymentReference, p.fldPaymentAmount, i.fldInvoiceNumber, pi.fldPIAmount as AppliedAmount
from tblPayment p
inner join tblContacts c on c.fldContactID = p.fldPaymentContactID
left join tblPaymentInvoice pi on pi.fldPIPaymentID = p.fldPaymentID
left join tblInvoice i on i.fldInvoiceID = pi.fldPIInvoiceID
where p.fldPaymentTypeID = 1 and p.fldPaymentDate between '{0}' and '{1}'
    and ('{2}' = '' or charindex(',' + convert(nvarchar(10), c.fldCompanyID) + ',', ',' + replace('{2}', ' ', '') + ',') > 0)
order by p.fldPaymentDate, c.fldCompanyName
