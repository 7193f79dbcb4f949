-- Bill-to contacts and the contacts billed to them; #0 = 1 puts the account number before the names. The caller
-- adds WHERE (on C, BillingMembers) and ORDER BY (on B and C).
select case when {0} = 1 and isnull(B.fldAccountNumber, '') <> '' then B.fldAccountNumber + ' - ' + B.fldCompanyName else B.fldCompanyName end as BillToContact,
    case when {0} = 1 and isnull(C.fldAccountNumber, '') <> '' then C.fldAccountNumber + ' - ' + C.fldCompanyName else C.fldCompanyName end as Contact,
    C.fldMainPhone, C.fldEmailAddress, m.BillingMembers
from tblContacts C
inner join tblContacts B on B.fldContactID = C.fldBillingContactID
inner join (select fldBillingContactID as BillToID, count(*) as BillingMembers from tblContacts where fldBillingContactID is not null group by fldBillingContactID) m
    on m.BillToID = C.fldBillingContactID
