-- AR reconciliation, full: each billed or paying contact's beginning balance (before #0), every invoice, payment and memo
-- from #0 to #1, and the ending balance; Section orders the three parts. The caller adds WHERE and ORDER BY.
select x.Section, c.fldContactID, c.fldCompanyName, c.fldAccountNumber, isnull(E.FullName, 'None Assigned') as AcctMgr,
    x.TransDate, x.TransType, x.Reference, x.Amount
from (
    select 1 as Section, b.fldInvoiceContactID as ContactID, null as TransDate, 'Beginning Balance' as TransType, '' as Reference,
        isnull((select sum(fldInvoiceAmount) from tblInvoice where fldInvoiceContactID = b.fldInvoiceContactID and fldInvoiceDate < '{0}'), 0)
        - isnull((select sum(case when fldPaymentTypeID in (4, 5) then -fldPaymentAmount else fldPaymentAmount end) from tblPayment
                  where fldPaymentContactID = b.fldInvoiceContactID and fldPaymentDate < '{0}'), 0) as Amount
    from (select fldInvoiceContactID from tblInvoice where fldInvoiceDate <= '{1}' union select fldPaymentContactID from tblPayment where fldPaymentDate <= '{1}') b
    union all
    select 2, i.fldInvoiceContactID, i.fldInvoiceDate, 'Invoice', convert(nvarchar(20), i.fldInvoiceNumber), i.fldInvoiceAmount
    from tblInvoice i where i.fldInvoiceDate between '{0}' and '{1}'
    union all
    select 2, p.fldPaymentContactID, p.fldPaymentDate,
        case p.fldPaymentTypeID when 1 then 'Payment' when 2 then 'Credit Memo' when 3 then 'Discount' when 4 then 'Finance Charge' else 'Debit Memo' end,
        p.fldPaymentReference, case when p.fldPaymentTypeID in (4, 5) then p.fldPaymentAmount else -p.fldPaymentAmount end
    from tblPayment p where p.fldPaymentDate between '{0}' and '{1}'
    union all
    select 3, b.fldInvoiceContactID, null, 'Ending Balance', '',
        isnull((select sum(fldInvoiceAmount) from tblInvoice where fldInvoiceContactID = b.fldInvoiceContactID and fldInvoiceDate <= '{1}'), 0)
        - isnull((select sum(case when fldPaymentTypeID in (4, 5) then -fldPaymentAmount else fldPaymentAmount end) from tblPayment
                  where fldPaymentContactID = b.fldInvoiceContactID and fldPaymentDate <= '{1}'), 0)
    from (select fldInvoiceContactID from tblInvoice where fldInvoiceDate <= '{1}' union select fldPaymentContactID from tblPayment where fldPaymentDate <= '{1}') b
) x
inner join tblContacts c on c.fldContactID = x.ContactID
left join tblEmployees E on E.fldEmployeeID = c.fldAssignedEmpID
