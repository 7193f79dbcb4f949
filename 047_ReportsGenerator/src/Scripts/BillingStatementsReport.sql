-- Billing statements: for each contact, its balance forward (the day before #2), then its invoices and payments from
-- #2 to #3, with its address and its aging at #3. #0 and #1 declare and fill the aging table variables @aging and
-- @balfwd; #4 counts unapplied payments (retainers) in the balance forward; #5 lists the payments' applications;
-- #6 fills #ContactIDs with the contacts to print, and #7 comments that filter out when none is given; #8 is
-- the further filter and the ORDER BY (@end is #3).
create table #ContactIDs (ContactID int)
declare @end as datetime set @end = '{3}'
{6}
{0}
{1}
select C.fldContactID, isnull(nullif(C.fldPrintAs, ''), C.fldCompanyName) as fldPrintAs, C.fldCompanyName, C.fldAccountNumber,
    C.fldAddressLine1 as Address1, C.fldAddressLine2 as Address2, C.fldAddressLine3 as Address3, C.fldCity as City,
    S.[State/Province] as StateName, C.fldZipCode as Zip, C.fldCountry as Country,
    T.IsBalFwd, T.TransDate, T.TransOrder, T.UniqueID, T.fldTimeCardDate, T.TransType, T.Reference, T.Charges, T.Credits,
    isnull(a.p1, 0) as Aging0to30, isnull(a.p2, 0) as Aging31to60, isnull(a.p3, 0) as Aging61to90, isnull(a.p4, 0) as AgingOver90, isnull(a.total, 0) as AgingTotal
from tblContacts C
inner join (
    select b.fldContactID as ContactID, 1 as IsBalFwd, dateadd(d, -1, '{2}') as TransDate, 0 as TransOrder, 0 as UniqueID, cast(null as datetime) as fldTimeCardDate,
        'Balance Forward' as TransType, cast(null as nvarchar(50)) as Reference, b.total as Charges, cast(0 as money) as Credits
    from @balfwd b
    union all
    select i.fldInvoiceContactID, 0, i.fldInvoiceDate, 1, i.fldInvoiceID, null, 'Invoice', cast(i.fldInvoiceNumber as nvarchar(50)), i.fldInvoiceAmount, 0
    from tblInvoice i
    where i.fldInvoiceDate between '{2}' and '{3}'
    union all
    select p.fldPaymentContactID, 0, p.fldPaymentDate, 2, p.fldPaymentID, null,
        case p.fldPaymentTypeID when 2 then 'Credit Memo' when 3 then 'Discount' when 4 then 'Finance Charge' when 5 then 'Debit Memo' else 'Payment' end,
        p.fldPaymentReference,
        case when p.fldPaymentTypeID in (4, 5) then p.fldPaymentAmount else 0 end,
        case when p.fldPaymentTypeID in (4, 5) then 0 else p.fldPaymentAmount end
    from tblPayment p
    where p.fldPaymentDate between '{2}' and '{3}' and ({4} = 1 or p.fldPaymentTypeID <> 1 or exists (select * from tblPaymentInvoice pi where pi.fldPIPaymentID = p.fldPaymentID))
    union all
    select p.fldPaymentContactID, 0, p.fldPaymentDate, 3, pi.fldPaymentInvoiceID, null, 'Applied to invoice', cast(i.fldInvoiceNumber as nvarchar(50)), 0, pi.fldPIAmount
    from tblPaymentInvoice pi
    inner join tblPayment p on p.fldPaymentID = pi.fldPIPaymentID
    inner join tblInvoice i on i.fldInvoiceID = pi.fldPIInvoiceID
    where {5} = 1 and p.fldPaymentDate between '{2}' and '{3}'
) T on T.ContactID = C.fldContactID
left join valTblStates S on S.StateID = C.fldState
left join @aging a on a.fldContactID = C.fldContactID
left join (
    select f.ContactID, max(f.HasBalance) as HasBalance, max(f.HasActivity) as HasActivity
    from (
        select fldContactID as ContactID, case when round(total, 2) <> 0 then 1 else 0 end as HasBalance, 0 as HasActivity from @balfwd
        union all select fldInvoiceContactID, 0, 1 from tblInvoice where fldInvoiceDate between '{2}' and '{3}'
        union all select fldPaymentContactID, 0, 1 from tblPayment where fldPaymentDate between '{2}' and '{3}'
    ) f
    group by f.ContactID
) Filters on Filters.ContactID = C.fldContactID
where 1 = 1
{7} and C.fldContactID in (select ContactID from #ContactIDs)
{8}
