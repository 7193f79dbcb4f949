-- The contacts related to the contacts the caller's WHERE (on C) selects; the caller adds ORDER BY (Relation, Description).
select RL.fldContactID, RL.fldRelation as Relation, RC.fldCompanyName as Description
from tblContactRelationships RL
inner join tblContacts C on C.fldContactID = RL.fldContactID
inner join tblContacts RC on RC.fldContactID = RL.fldRelatedContactID
