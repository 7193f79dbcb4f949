-- AR reconciliation totals from #0 to #1 over the contacts of the offices #2 (office IDs, or empty for all). An application
-- of a payment to an invoice counts from the later of their dates, as in the AR aging.
select isnull(sum(BeginningAR), 0) as BeginningAR, isnull(sum(BeginningRetainer), 0) as BeginningRetainer, isnull(sum(InvAmount), 0) as InvAmount,
    isnull(sum(Discounts), 0) as Discounts, isnull(sum(FinanceCharges), 0) as FinanceCharges, isnull(sum(CreditMemos), 0) as CreditMemos,
    isnull(sum(DebitMemos), 0) as DebitMemos, isnull(sum(NewPayments), 0) as NewPayments, isnull(sum(AppliedPayments), 0) as AppliedPayments,
    isnull(sum(NewPayments), 0) - isnull(sum(AppliedPayments), 0) as UnappliedPayments
from (
    select
        isnull((select sum(fldInvoiceAmount) from tblInvoice where fldInvoiceContactID = c.fldContactID and fldInvoiceDate < '{0}'), 0)
          - isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi inner join tblPayment p on p.fldPaymentID = pi.fldPIPaymentID inner join tblInvoice i on i.fldInvoiceID = pi.fldPIInvoiceID
                    where p.fldPaymentContactID = c.fldContactID and p.fldPaymentDate < '{0}' and i.fldInvoiceDate < '{0}'), 0)
          - isnull((select sum(case when fldPaymentTypeID in (4, 5) then -fldPaymentAmount else fldPaymentAmount end) from tblPayment where fldPaymentContactID = c.fldContactID and fldPaymentTypeID <> 1 and fldPaymentDate < '{0}'), 0) as BeginningAR,
        isnull((select sum(fldPaymentAmount) from tblPayment where fldPaymentContactID = c.fldContactID and fldPaymentTypeID = 1 and fldPaymentDate < '{0}'), 0)
          - isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi inner join tblPayment p on p.fldPaymentID = pi.fldPIPaymentID inner join tblInvoice i on i.fldInvoiceID = pi.fldPIInvoiceID
                    where p.fldPaymentContactID = c.fldContactID and p.fldPaymentTypeID = 1 and p.fldPaymentDate < '{0}' and i.fldInvoiceDate < '{0}'), 0) as BeginningRetainer,
        isnull((select sum(fldInvoiceAmount) from tblInvoice where fldInvoiceContactID = c.fldContactID and fldInvoiceDate between '{0}' and '{1}'), 0) as InvAmount,
        isnull((select sum(fldPaymentAmount) from tblPayment where fldPaymentContactID = c.fldContactID and fldPaymentTypeID = 3 and fldPaymentDate between '{0}' and '{1}'), 0) as Discounts,
        isnull((select sum(fldPaymentAmount) from tblPayment where fldPaymentContactID = c.fldContactID and fldPaymentTypeID = 4 and fldPaymentDate between '{0}' and '{1}'), 0) as FinanceCharges,
        isnull((select sum(fldPaymentAmount) from tblPayment where fldPaymentContactID = c.fldContactID and fldPaymentTypeID = 2 and fldPaymentDate between '{0}' and '{1}'), 0) as CreditMemos,
        isnull((select sum(fldPaymentAmount) from tblPayment where fldPaymentContactID = c.fldContactID and fldPaymentTypeID = 5 and fldPaymentDate between '{0}' and '{1}'), 0) as DebitMemos,
        isnull((select sum(fldPaymentAmount) from tblPayment where fldPaymentContactID = c.fldContactID and fldPaymentTypeID = 1 and fldPaymentDate between '{0}' and '{1}'), 0) as NewPayments,
        isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi inner join tblPayment p on p.fldPaymentID = pi.fldPIPaymentID inner join tblInvoice i on i.fldInvoiceID = pi.fldPIInvoiceID
                where p.fldPaymentContactID = c.fldContactID and p.fldPaymentTypeID = 1 and p.fldPaymentDate <= '{1}' and i.fldInvoiceDate <= '{1}'
                    and (p.fldPaymentDate >= '{0}' or i.fldInvoiceDate >= '{0}')), 0) as AppliedPayments
    from tblContacts c
    where '{2}' = '' or charindex(',' + convert(nvarchar(10), c.fldCompanyID) + ',', ',' + replace('{2}', ' ', '') + ',') > 0
) t
