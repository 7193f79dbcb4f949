-- The example caller's own table, audited by 038's Auditor.
CREATE TABLE dbo.tblNotes (
    NoteID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Text nvarchar(200) NULL,
    Due datetime NULL
);
