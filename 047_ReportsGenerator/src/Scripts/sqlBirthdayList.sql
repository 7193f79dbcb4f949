-- Birthdays of current contacts and of their dependants; #0 holds the caller's filters on d (fldDOB, fldOfficeID),
-- which may use @YearFilter.
select d.Name as fldCompanyName, d.fldDOB, d.Relation, d.fldEmailAddress
from (
    select C.fldCompanyName as Name, C.fldDOB, 'Contact' as Relation, C.fldEmailAddress, C.fldCompanyID as fldOfficeID
    from tblContacts C where C.fldCurrent = 1 and C.fldDOB is not null
    union all
    select F.fldFirstName + ' ' + F.fldLastName + ' (' + C.fldCompanyName + ')', F.fldDOB, isnull(R.fldFamilyRelationDesc, 'Dependant'), F.fldEmail, C.fldCompanyID
    from tblFamilyInfo F inner join tblContacts C on C.fldContactID = F.fldContactID
    left join valTblFamilyRelationships R on R.fldFamilyRelationID = F.fldRelationshipTypeID
    where C.fldCurrent = 1 and F.fldDOB is not null
) d
where 1 = 1 {0}
order by datepart(month, d.fldDOB), datepart(day, d.fldDOB), d.Name
