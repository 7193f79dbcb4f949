-- 037 Portal2: the company's Portal 2 settings, the fields sent to Portal 2 and the IDs Portal 2 gave back,
-- and the questionnaires sent to it. Loaded after PelriNorPro.sql (columns other files may add too are guarded;
-- fldMobilePhone comes from autoreminder.sql).
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldAddressLine3') ALTER TABLE dbo.tblMyCompanyInfo ADD fldAddressLine3 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldPortal2APIKey') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldPortal2APIKey nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldPortal2Enabled') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldPortal2Enabled bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldPortal2SubDomain') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldPortal2SubDomain nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldAPXURL') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldAPXURL nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldTaxEntityID') ALTER TABLE dbo.tblContacts ADD fldTaxEntityID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldPrintAs') ALTER TABLE dbo.tblContacts ADD fldPrintAs nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAPXPayerID') ALTER TABLE dbo.tblContacts ADD fldAPXPayerID nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAccountNumber') ALTER TABLE dbo.tblContacts ADD fldAccountNumber nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldState') ALTER TABLE dbo.tblContacts ADD fldState int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldEmailAddress') ALTER TABLE dbo.tblContacts ADD fldEmailAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldWebAddress') ALTER TABLE dbo.tblContacts ADD fldWebAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldFacebookPage') ALTER TABLE dbo.tblContacts ADD fldFacebookPage nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldLinkedInPage') ALTER TABLE dbo.tblContacts ADD fldLinkedInPage nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldTwitterPage') ALTER TABLE dbo.tblContacts ADD fldTwitterPage nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldWorkPhone') ALTER TABLE dbo.tblContacts ADD fldWorkPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldHomePhone') ALTER TABLE dbo.tblContacts ADD fldHomePhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldFaxPhone') ALTER TABLE dbo.tblContacts ADD fldFaxPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldExtraPhone1') ALTER TABLE dbo.tblContacts ADD fldExtraPhone1 nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldIntPhone') ALTER TABLE dbo.tblContacts ADD fldIntPhone nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'APXSurchargeClient') ALTER TABLE dbo.tblContacts ADD APXSurchargeClient bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldPortal2ID') ALTER TABLE dbo.tblInvoice ADD fldPortal2ID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldAPXPayNowLink') ALTER TABLE dbo.tblInvoice ADD fldAPXPayNowLink nvarchar(500) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldPayNowExpiryDate') ALTER TABLE dbo.tblInvoice ADD fldPayNowExpiryDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblPayment') AND name = 'fldPortal2LinkIDs') ALTER TABLE dbo.tblPayment ADD fldPortal2LinkIDs nvarchar(1000) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblPaymentInvoice') AND name = 'fldPIDate') ALTER TABLE dbo.tblPaymentInvoice ADD fldPIDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblPaymentInvoice') AND name = 'fldPortal2ID') ALTER TABLE dbo.tblPaymentInvoice ADD fldPortal2ID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblDocuments') AND name = 'fldPortal2ID') ALTER TABLE dbo.tblDocuments ADD fldPortal2ID int NULL;

IF OBJECT_ID('dbo.tblQuestionnaires') IS NULL CREATE TABLE dbo.tblQuestionnaires (
    fldQuestionnaireID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldQuestionnaireData nvarchar(max) NULL
);

IF OBJECT_ID('dbo.tblQuestionnaireQuestions') IS NULL CREATE TABLE dbo.tblQuestionnaireQuestions (
    fldQuestionID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldQuestionData nvarchar(max) NULL
);

IF OBJECT_ID('dbo.tblQuestionnaireChoices') IS NULL CREATE TABLE dbo.tblQuestionnaireChoices (
    fldChoiceID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldChoiceData nvarchar(max) NULL
);

IF OBJECT_ID('dbo.tblQuestionnaireLinks') IS NULL CREATE TABLE dbo.tblQuestionnaireLinks (
    fldLinkID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldParentQuestionnaireID int NOT NULL,
    fldOnQuestionID int NOT NULL,
    fldOnAnswerID int NOT NULL,
    fldLinkedQuestionnaireID int NOT NULL
);
