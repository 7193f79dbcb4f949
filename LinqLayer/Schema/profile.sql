-- ProFile integration (008 ProFileStart, 022 ProFilePlugIn through pfInterop): loaded after PelriNorPro.sql.
-- Every table and column is guarded, as other files may add it too (with the same definition).

-- The ProFile folders of each company: year and folder per return type, and the contact entity types
-- (valTblEntityTypes: 1 individual, 2 corporation, 3 trust) that export to it.
IF OBJECT_ID('dbo.tblProFileFilePaths') IS NULL CREATE TABLE dbo.tblProFileFilePaths (
    fldProFileFilePathID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldCompanyID int NOT NULL,
    fldProFileTaxType nvarchar(10) NOT NULL,
    fldEntityDescription nvarchar(50) NULL,
    fldYear int NULL,
    fldFileLocation nvarchar(1000) NULL,
    fldEntityTypeIDs nvarchar(255) NULL
);
IF NOT EXISTS (SELECT * FROM dbo.tblProFileFilePaths WHERE fldCompanyID = 0 AND fldProFileTaxType = 'T1') INSERT INTO dbo.tblProFileFilePaths (fldCompanyID, fldProFileTaxType, fldEntityDescription, fldFileLocation, fldEntityTypeIDs) VALUES (0, 'T1', 'T1', '', '1');
IF NOT EXISTS (SELECT * FROM dbo.tblProFileFilePaths WHERE fldCompanyID = 0 AND fldProFileTaxType = 'T2') INSERT INTO dbo.tblProFileFilePaths (fldCompanyID, fldProFileTaxType, fldEntityDescription, fldFileLocation, fldEntityTypeIDs) VALUES (0, 'T2', 'T2', '', '2');
IF NOT EXISTS (SELECT * FROM dbo.tblProFileFilePaths WHERE fldCompanyID = 0 AND fldProFileTaxType = 'T3') INSERT INTO dbo.tblProFileFilePaths (fldCompanyID, fldProFileTaxType, fldEntityDescription, fldFileLocation, fldEntityTypeIDs) VALUES (0, 'T3', 'T3', '', '3');

-- Contacts: entity type, and the ProFile client file a contact is linked to.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldEntityTypeID') ALTER TABLE dbo.tblContacts ADD fldEntityTypeID int NULL;
IF OBJECT_ID('dbo.ContactInformation') IS NULL CREATE TABLE dbo.ContactInformation (ContactID int NOT NULL PRIMARY KEY, PortalUserID int NULL, SensitiveInfo nvarchar(max) NULL);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ContactInformation') AND name = 'ProFileID') ALTER TABLE dbo.ContactInformation ADD ProFileID nvarchar(1000) NULL;

-- Staff: rights flags (ProFileUse: may use the ProFile Sync Utility).
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldSuperUser') ALTER TABLE dbo.tblEmployees ADD fldSuperUser bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldSuperAdmin') ALTER TABLE dbo.tblEmployees ADD fldSuperAdmin bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldAdmin') ALTER TABLE dbo.tblEmployees ADD fldAdmin bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'ProFileUse') ALTER TABLE dbo.tblEmployees ADD ProFileUse bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldCurrentEmployee') ALTER TABLE dbo.tblEmployees ADD fldCurrentEmployee bit NOT NULL DEFAULT 1;

-- Company: the trial install date the licence check keeps, the plug-in's time sheet settings and default document category.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldInstallDate') ALTER TABLE dbo.tblMyCompanyInfo ADD fldInstallDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'TimeSheetShowDate') ALTER TABLE dbo.tblMyCompanyInfo2 ADD TimeSheetShowDate bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'TimeSheetShowProject') ALTER TABLE dbo.tblMyCompanyInfo2 ADD TimeSheetShowProject bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'TimeSheetShowStartEnd') ALTER TABLE dbo.tblMyCompanyInfo2 ADD TimeSheetShowStartEnd bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'TimeSheetShowWCDesc') ALTER TABLE dbo.tblMyCompanyInfo2 ADD TimeSheetShowWCDesc bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'TimeSheetShowWCNumeric') ALTER TABLE dbo.tblMyCompanyInfo2 ADD TimeSheetShowWCNumeric bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'DisableTimeCardCancel') ALTER TABLE dbo.tblMyCompanyInfo2 ADD DisableTimeCardCancel bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'ProFileDocCategoryID') ALTER TABLE dbo.tblMyCompanyInfo2 ADD ProFileDocCategoryID int NULL;

-- Document categories (tblDocuments.fldDocumentFileTypeID).
IF OBJECT_ID('dbo.valtblFileType') IS NULL CREATE TABLE dbo.valtblFileType (fldFileTypeID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldFileTypeDescription nvarchar(100) NULL);

-- Work codes: the code's number and whether its time is billable; an employee's default work code and work code on a project.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldWorkCodeNumeric') ALTER TABLE dbo.valTblWorkCodes ADD fldWorkCodeNumeric nvarchar(20) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldBillable') ALTER TABLE dbo.valTblWorkCodes ADD fldBillable bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldWorkCodeID') ALTER TABLE dbo.tblProjectStatus ADD fldWorkCodeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldEmployeeWCDefaultID') ALTER TABLE dbo.tblEmployees ADD fldEmployeeWCDefaultID int NULL;

-- Projects: year, alias, completion; their descriptions.
IF OBJECT_ID('dbo.valTblProjectDescriptions') IS NULL CREATE TABLE dbo.valTblProjectDescriptions (fldProjectDescriptionID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProjectDesc nvarchar(100) NULL);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectYear') ALTER TABLE dbo.tblProject ADD fldProjectYear int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectCompleted') ALTER TABLE dbo.tblProject ADD fldProjectCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectCompleteDate') ALTER TABLE dbo.tblProject ADD fldProjectCompleteDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectAlias') ALTER TABLE dbo.tblProject ADD fldProjectAlias nvarchar(100) NULL;

-- Time cards, as reports.sql adds them.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardWorkCodeID') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardWorkCodeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardProjectID') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardProjectID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardStartTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardStartTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardEndTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardEndTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardTotalTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardTotalTime float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBillableTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBillableTime float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBillableRate') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBillableRate money NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBillable') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBillable bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBilledAmount') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBilledAmount money NULL;

-- Invoice lines, as reports.sql adds them.
IF OBJECT_ID('dbo.InvoiceLineItems') IS NULL CREATE TABLE dbo.InvoiceLineItems (LineItemID int IDENTITY(1,1) NOT NULL PRIMARY KEY, InvoiceID int NOT NULL, LineItemTypeID int NULL, Description nvarchar(max) NULL,
    ProjectID int NULL, WorkCodeID int NULL, EmployeeID int NULL, ServiceDate datetime NULL, Quantity float NULL, Amount money NULL, SortOrder float NULL, ShowQuantity bit NOT NULL DEFAULT 0);
