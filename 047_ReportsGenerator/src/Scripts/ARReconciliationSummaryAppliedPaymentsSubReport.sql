-- Payments received from #0 to #1 (offices #2, or all) and the invoices each was applied to, with the applications of
-- earlier payments: an application counts from the later of its payment's and its invoice's dates, as in the totals.
select p.fldPaymentDate, c.fldCompanyName, p.fldPaymentReference, p.fldPaymentAmount, i.fldInvoiceNumber, pi.fldPIAmount as AppliedAmount
from tblPayment p
inner join tblContacts c on c.fldContactID = p.fldPaymentContactID
left join tblPaymentInvoice pi on pi.fldPIPaymentID = p.fldPaymentID
    and pi.fldPIInvoiceID in (select fldInvoiceID from tblInvoice where fldInvoiceDate <= '{1}' and (p.fldPaymentDate >= '{0}' or fldInvoiceDate >= '{0}'))
left join tblInvoice i on i.fldInvoiceID = pi.fldPIInvoiceID
where p.fldPaymentTypeID = 1 and p.fldPaymentDate <= '{1}' and (p.fldPaymentDate >= '{0}' or pi.fldPIPaymentID is not null)
    and ('{2}' = '' or charindex(',' + convert(nvarchar(10), c.fldCompanyID) + ',', ',' + replace('{2}', ' ', '') + ',') > 0)
order by p.fldPaymentDate, c.fldCompanyName
