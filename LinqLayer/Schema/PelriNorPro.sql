-- PelriNorPro: the product database, as LinqLayer maps it (T-SQL). Only the tables and columns that the mapped
-- classes in LinqLayer/Tables use; other parts add theirs in Schema/<area>.sql, loaded after this file.
-- Load into a new catalog through the SQL Server stand-in:
--   mono stubs/SqlServer/bin/Debug/SqlServer.exe --data ./data --load PelriNorPro LinqLayer/Schema/PelriNorPro.sql

IF OBJECT_ID('dbo.tblContacts') IS NULL CREATE TABLE dbo.tblContacts (
    fldContactID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldCompanyID int NOT NULL,
    fldCurrent bit NOT NULL DEFAULT 0,
    fldFirstName nvarchar(50) NULL,
    fldLastName nvarchar(50) NULL,
    fldCompanyName nvarchar(100) NULL
);

IF OBJECT_ID('dbo.tblAltContacts') IS NULL CREATE TABLE dbo.tblAltContacts (
    fldAltContactID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldContactID int NOT NULL,
    fldFirstName nvarchar(50) NULL,
    fldLastName nvarchar(50) NULL
);

IF OBJECT_ID('dbo.tblFamilyInfo') IS NULL CREATE TABLE dbo.tblFamilyInfo (
    fldFamilyInfoID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldContactID int NOT NULL,
    fldFirstName nvarchar(50) NULL,
    fldLastName nvarchar(50) NULL
);

IF OBJECT_ID('dbo.tblEmployees') IS NULL CREATE TABLE dbo.tblEmployees (
    fldEmployeeID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldCompanyID int NOT NULL,
    fldFirstName nvarchar(50) NULL,
    fldLastName nvarchar(50) NULL
);

IF OBJECT_ID('dbo.tblCalls') IS NULL CREATE TABLE dbo.tblCalls (
    fldCallID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldContactID int NOT NULL,
    fldCallDate datetime NULL,
    fldSubject nvarchar(255) NULL
);

IF OBJECT_ID('dbo.tblToDos') IS NULL CREATE TABLE dbo.tblToDos (
    fldToDoID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldToDoContactID int NOT NULL,
    fldToDoEmployeeID int NULL,
    fldToDoSubject nvarchar(255) NULL
);

IF OBJECT_ID('dbo.tblNotes') IS NULL CREATE TABLE dbo.tblNotes (
    fldNoteID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldContactID int NOT NULL,
    fldNoteDate datetime NULL,
    fldNoteSubject nvarchar(255) NULL
);

IF OBJECT_ID('dbo.tblProject') IS NULL CREATE TABLE dbo.tblProject (
    fldProjectID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldProjectContactID int NOT NULL,
    fldProjectDescriptionID int NULL
);

IF OBJECT_ID('dbo.tblProjectStatus') IS NULL CREATE TABLE dbo.tblProjectStatus (
    fldStatusID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldProjectID int NOT NULL,
    fldEmployeeID int NULL
);

IF OBJECT_ID('dbo.tblTimeCard') IS NULL CREATE TABLE dbo.tblTimeCard (
    fldTimeCardID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldTimeCardContactID int NOT NULL,
    fldTimeCardEmployeeID int NULL,
    fldTimeCardDate datetime NULL,
    fldTimeCardNote nvarchar(255) NULL
);

IF OBJECT_ID('dbo.tblCurrentEvent') IS NULL CREATE TABLE dbo.tblCurrentEvent (
    fldEventID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldEventTypeID int NULL,
    fldCompanyName nvarchar(100) NULL
);

IF OBJECT_ID('dbo.tblSchedule') IS NULL CREATE TABLE dbo.tblSchedule (
    fldScheduleID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldScheduleContactID int NOT NULL,
    fldScheduleEmployeeID int NULL,
    fldScheduleBegin datetime NULL,
    fldScheduleEnd datetime NULL,
    fldScheduleRepeatID int NULL
);

IF OBJECT_ID('dbo.tblScheduleRepeat') IS NULL CREATE TABLE dbo.tblScheduleRepeat (
    fldScheduleRepeatID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldScheduleContactID int NULL,
    fldScheduleBegin datetime NULL,
    fldScheduleEnd datetime NULL
);

IF OBJECT_ID('dbo.tblInvoice') IS NULL CREATE TABLE dbo.tblInvoice (
    fldInvoiceID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldContactID int NOT NULL,
    fldInvoiceDate datetime NULL,
    fldInvoiceAmount money NULL
);

IF OBJECT_ID('dbo.tblPayment') IS NULL CREATE TABLE dbo.tblPayment (
    fldPaymentID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldPaymentContactID int NOT NULL,
    fldPaymentDate datetime NULL,
    fldPaymentAmount money NULL,
    fldPaymentReference nvarchar(50) NULL
);

IF OBJECT_ID('dbo.tblPaymentInvoice') IS NULL CREATE TABLE dbo.tblPaymentInvoice (
    fldPaymentInvoiceID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldPIPaymentID int NOT NULL,
    fldPIInvoiceID int NOT NULL,
    fldPIAmount money NULL
);

IF OBJECT_ID('dbo.tblDocuments') IS NULL CREATE TABLE dbo.tblDocuments (
    fldDocumentID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldDocumentCompanyID int NOT NULL,
    fldDocumentDate datetime NULL,
    fldDocumentStaffID int NULL,
    fldDocumentPath nvarchar(1000) NULL,
    fldDocumentNote nvarchar(255) NULL,
    fldDocumentProjectID int NULL,
    fldDocumentFileType nvarchar(100) NULL,
    fldDocumentFileTypeID int NULL,
    fldDocumentFileName nvarchar(255) NULL,
    fldDocumentFileExtension nvarchar(20) NULL,
    fldDocumentScanPath nvarchar(1000) NULL,
    fldDocumentYear int NULL,
    fldDocumentModifiedDate datetime NULL,
    fldDocumentHasAttachment bit NOT NULL DEFAULT 0,
    fldDocumentPrivate bit NOT NULL DEFAULT 0,
    fldDocumentArchiveDate datetime NULL
);

IF OBJECT_ID('dbo.valTblWorkCodes') IS NULL CREATE TABLE dbo.valTblWorkCodes (
    fldWorkCodeID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldWorkCodeDesc nvarchar(100) NULL
);

IF OBJECT_ID('dbo.valTblContactTypes') IS NULL CREATE TABLE dbo.valTblContactTypes (
    fldContactTypeID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldContactType nvarchar(50) NULL
);

IF OBJECT_ID('dbo.valTblTitles') IS NULL CREATE TABLE dbo.valTblTitles (
    fldTitleID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldTitle nvarchar(50) NULL
);

IF OBJECT_ID('dbo.valTblScheduleColor') IS NULL CREATE TABLE dbo.valTblScheduleColor (
    fldScheduleColorID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldScheduleColorDescription nvarchar(50) NULL
);

IF OBJECT_ID('dbo.valTblLocations') IS NULL CREATE TABLE dbo.valTblLocations (
    fldLocationID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldLocationDesc nvarchar(100) NULL
);

IF OBJECT_ID('dbo.tblMyCompanyInfo') IS NULL CREATE TABLE dbo.tblMyCompanyInfo (
    fldCompanyID int NOT NULL PRIMARY KEY,
    fldCompanyName nvarchar(100) NULL,
    fldDocumentManageFoldersPath nvarchar(255) NULL
);

IF OBJECT_ID('dbo.tblMyCompanyInfo2') IS NULL CREATE TABLE dbo.tblMyCompanyInfo2 (
    fldCompanyID int NOT NULL PRIMARY KEY,
    prodCode int NULL
);

IF OBJECT_ID('dbo.ReportsCustom') IS NULL CREATE TABLE dbo.ReportsCustom (
    CustomReportID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ReportName nvarchar(100) NULL
);

-- Audit trail written on every SubmitChanges (038 PririRia's Auditor) and read by LinqLayer.AuditCore.
IF OBJECT_ID('dbo.AuditData') IS NULL CREATE TABLE dbo.AuditData (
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

-- One sample company: the main company has ID 0; its documents are filed under /srv/pelrinor/docs.
IF NOT EXISTS (SELECT * FROM dbo.tblMyCompanyInfo WHERE fldCompanyID = 0) INSERT INTO dbo.tblMyCompanyInfo (fldCompanyID, fldCompanyName, fldDocumentManageFoldersPath) VALUES (0, 'Sample Company', '/srv/pelrinor/docs');
IF NOT EXISTS (SELECT * FROM dbo.tblMyCompanyInfo2 WHERE fldCompanyID = 0) INSERT INTO dbo.tblMyCompanyInfo2 (fldCompanyID, prodCode) VALUES (0, 100001);
