-- Payments received from #0 to #1 (offices #2, or all) with the part of each not applied to an invoice dated by #1.
select p.fldPaymentDate, c.fldCompanyName, p.fldPaymentReference, p.fldPaymentAmount,
    p.fldPaymentAmount - isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi inner join tblInvoice i on i.fldInvoiceID = pi.fldPIInvoiceID
                                 where pi.fldPIPaymentID = p.fldPaymentID and i.fldInvoiceDate <= '{1}'), 0) as AppliedAmount
from tblPayment p
inner join tblContacts c on c.fldContactID = p.fldPaymentContactID
where p.fldPaymentTypeID = 1 and p.fldPaymentDate between '{0}' and '{1}'
    and ('{2}' = '' or charindex(',' + convert(nvarchar(10), c.fldCompanyID) + ',', ',' + replace('{2}', ' ', '') + ',') > 0)
order by p.fldPaymentDate, c.fldCompanyName
