-- The notes of the contacts the caller's WHERE (on C) selects; the caller adds ORDER BY.
select N.fldNoteID, N.fldContactID, N.fldNoteDate, N.fldNoteTime, N.fldNoteSubject, N.fldNoteMemo
from tblNotes N
inner join tblContacts C on C.fldContactID = N.fldContactID
