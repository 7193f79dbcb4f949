-- Write-ups and write-downs of each contact's invoices up to @end: billed less the value of the time billed (#0
-- is the per time card billing query).
select b.fldTimeCardContactID as ContactID, b.fldInvoiceNumber, b.fldInvoiceDate, sum(b.Value) as Value, sum(b.Billed) as Billed,
    sum(b.Billed) - sum(b.Value) as WriteUp
from ( {0} ) b
where b.fldTimeCardInvoiceID is not null and b.fldInvoiceDate <= @end
group by b.fldTimeCardContactID, b.fldInvoiceNumber, b.fldInvoiceDate
order by b.fldTimeCardContactID, b.fldInvoiceDate
