-- The dependants of the contacts the caller's WHERE (on C) selects, with their relationship; the caller adds ORDER BY.
select F.fldFamilyInfoID, F.fldContactID, F.fldFirstName + ' ' + F.fldLastName as Name, F.fldFirstName, F.fldLastName,
    R.fldFamilyRelationDesc, F.fldDOB as fldBirthDate, F.fldHomePhone, F.fldEmail, F.fldSocialSecurityNum
from tblFamilyInfo F
inner join tblContacts C on C.fldContactID = F.fldContactID
left join valTblFamilyRelationships R on R.fldFamilyRelationID = F.fldRelationshipTypeID
