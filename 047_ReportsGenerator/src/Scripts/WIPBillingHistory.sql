-- The invoices of each contact up to @end.
select i.fldInvoiceContactID as ContactID, i.fldInvoiceNumber, i.fldInvoiceDate, i.fldInvoiceAmount
from tblInvoice i
where i.fldInvoiceDate <= @end
order by i.fldInvoiceContactID, i.fldInvoiceDate
