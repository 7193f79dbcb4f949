-- 021 PrintToOTP (the program the PDF printer starts): the projects its filing dialog offers, how the company lays out
-- its document folder, the document categories, and the documents' history. Loaded after PelriNorPro.sql.
IF OBJECT_ID('dbo.tblProjectDescriptions') IS NULL CREATE TABLE dbo.tblProjectDescriptions (fldProjectID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProjectContactID int NOT NULL, ProjectDesc nvarchar(200) NULL, fldProjectDescription nvarchar(100) NULL, fldProjectAlias nvarchar(100) NULL, fldProjectYear int NULL, fldProjectCompleted bit NULL);

-- Folder layout: 1 = company\category, 2 = company\project with its year\category, 3 = company\year\project\category
-- (the default); the category level only with fldDocManageFileType; account numbers in place of names with
-- UseAcctNumberInDocMgmt.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldDocumentManageFoldersSelection') ALTER TABLE dbo.tblMyCompanyInfo ADD fldDocumentManageFoldersSelection int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldDocManageFileType') ALTER TABLE dbo.tblMyCompanyInfo ADD fldDocManageFileType bit NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'UseAcctNumberInDocMgmt') ALTER TABLE dbo.tblMyCompanyInfo2 ADD UseAcctNumberInDocMgmt bit NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAccountNumber') ALTER TABLE dbo.tblContacts ADD fldAccountNumber nvarchar(50) NULL;

IF OBJECT_ID('dbo.valtblFileType') IS NULL CREATE TABLE dbo.valtblFileType (fldFileTypeID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldFileTypeDescription nvarchar(100) NULL);
IF OBJECT_ID('dbo.tblDocumentHistory') IS NULL CREATE TABLE dbo.tblDocumentHistory (fldDocumentHistoryID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldDocumentID int NOT NULL, fldEmployeeID int NULL, fldDateTime datetime NULL, fldType int NULL);
