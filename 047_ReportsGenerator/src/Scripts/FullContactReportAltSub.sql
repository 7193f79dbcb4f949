-- The alternate contacts of the contacts the caller's WHERE (on C) selects; the caller adds ORDER BY.
select AC.fldAltContactID, AC.fldContactID, AC.fldFirstName + ' ' + AC.fldLastName as Name, AC.fldFirstName, AC.fldLastName, AC.fldTitle,
    AC.fldWorkPhone, AC.fldWorkExt, AC.fldEmailAddress
from tblAltContacts AC
inner join tblContacts C on C.fldContactID = AC.fldContactID
