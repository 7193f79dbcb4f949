-- AR reconciliation summary lines from #0 to #1 (offices #2, or all), applied payments left out: one row per
-- kind of activity with its total.
select t.Line, t.Description, sum(t.Amount) as Amount
from (
    select 1 as Line, 'Invoices' as Description, i.fldInvoiceAmount as Amount, c.fldCompanyID
    from tblInvoice i inner join tblContacts c on c.fldContactID = i.fldInvoiceContactID where i.fldInvoiceDate between '{0}' and '{1}'
    union all
    select 1 + p.fldPaymentTypeID, case p.fldPaymentTypeID when 1 then 'Payments' when 2 then 'Credit Memos' when 3 then 'Discounts' when 4 then 'Finance Charges' else 'Debit Memos' end,
        p.fldPaymentAmount, c.fldCompanyID
    from tblPayment p inner join tblContacts c on c.fldContactID = p.fldPaymentContactID where p.fldPaymentDate between '{0}' and '{1}'
) t
where '{2}' = '' or charindex(',' + convert(nvarchar(10), t.fldCompanyID) + ',', ',' + replace('{2}', ' ', '') + ',') > 0
group by t.Line, t.Description
order by t.Line
