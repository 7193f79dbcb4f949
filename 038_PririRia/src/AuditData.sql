-- The audit trail that PririRia's Auditor writes (SaveAuditItems runs one INSERT per audited record through the
-- caller's runSql): the record's table and key, the kind of change (AuditType: 0 Create, 1 Update, 3 Delete), who and
-- when, and the changed fields as XML <b App=".."><f n="field"><o>old</o><n>new</n></f></b>.
CREATE TABLE dbo.AuditData (
    AuditID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Object nvarchar(100) NOT NULL,
    ObjectID int NOT NULL,
    AuditType int NOT NULL,
    AuditedBy int NOT NULL,
    AuditDate datetime NOT NULL,
    AuditData nvarchar(max) NULL,
    ComputerID int NOT NULL,
    ComputerLoginNameID int NOT NULL
);
