-- AR aging by transaction as of #0: each invoice's open balance, each finance charge and debit memo, and (when #1 = 1)
-- each payment's amount not applied to invoices dated by #0, in the bucket of its age; #3 = 1 uses the extended
-- buckets. #4 is the caller's WHERE and ORDER BY.
select C.fldContactID, C.fldCompanyName, C.fldAccountNumber, isnull(E.FullName, 'None Assigned') as AcctMgr,
    isnull(bm.FullName, 'None Assigned') as BillMgr, a.trans_type, a.reference, a.trans_date, a.amount,
    a.p1, a.p2, a.p3, case when {3} = 1 then a.p5 else a.p4 end as p4, a.p6, a.p7
from (
    select t.ContactID, t.trans_type, t.reference, t.trans_date, t.amount,
        case when t.days <= 30 then t.amount else 0 end as p1,
        case when t.days between 31 and 60 then t.amount else 0 end as p2,
        case when t.days between 61 and 90 then t.amount else 0 end as p3,
        case when t.days > 90 then t.amount else 0 end as p4,
        case when t.days between 91 and 120 then t.amount else 0 end as p5,
        case when t.days between 121 and 180 then t.amount else 0 end as p6,
        case when t.days > 180 then t.amount else 0 end as p7
    from (
        select i.fldInvoiceContactID as ContactID, 'Invoice' as trans_type, convert(nvarchar(20), i.fldInvoiceNumber) as reference,
            i.fldInvoiceDate as trans_date, datediff(d, i.fldInvoiceDate, '{0}') as days,
            isnull(i.fldInvoiceAmount, 0) - isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi inner join tblPayment p on p.fldPaymentID = pi.fldPIPaymentID
                where pi.fldPIInvoiceID = i.fldInvoiceID and p.fldPaymentDate <= '{0}'), 0) as amount
        from tblInvoice i where i.fldInvoiceDate <= '{0}'
        union all
        select p.fldPaymentContactID, case p.fldPaymentTypeID when 1 then 'Retainer' when 2 then 'Credit Memo' else 'Discount' end, p.fldPaymentReference, p.fldPaymentDate, 0,
            -(isnull(p.fldPaymentAmount, 0) - isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi inner join tblInvoice i on i.fldInvoiceID = pi.fldPIInvoiceID
                where pi.fldPIPaymentID = p.fldPaymentID and i.fldInvoiceDate <= '{0}'), 0))
        from tblPayment p where p.fldPaymentDate <= '{0}' and p.fldPaymentTypeID in (1, 2, 3) and {1} = 1
        union all
        select p.fldPaymentContactID, case p.fldPaymentTypeID when 4 then 'Finance Charge' else 'Debit Memo' end, p.fldPaymentReference, p.fldPaymentDate,
            datediff(d, p.fldPaymentDate, '{0}'), isnull(p.fldPaymentAmount, 0)
        from tblPayment p where p.fldPaymentDate <= '{0}' and p.fldPaymentTypeID in (4, 5)
    ) t
) a
inner join tblContacts C on C.fldContactID = a.ContactID
left join tblEmployees E on E.fldEmployeeID = C.fldAssignedEmpID
left join tblEmployees bm on bm.fldEmployeeID = C.fldBillingManagerID
{4}
