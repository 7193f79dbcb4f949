-- 043 QuickBooksOnline: the company's QuickBooks Online connection and settings, the QuickBooks Online ids and sync
-- tokens of contacts, employees, work codes, invoices, expense codes and payments, and the fields sent with them (T-SQL).
-- Loaded after PelriNorPro.sql; the expense code table is created as reports.sql creates it when that file has not run
-- yet. Every statement runs only when its column or table is missing, so the file may run again.

IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'QBOAccessToken') ALTER TABLE dbo.tblMyCompanyInfo2 ADD QBOAccessToken nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'QBORefreshToken') ALTER TABLE dbo.tblMyCompanyInfo2 ADD QBORefreshToken nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'QBOCompanyId') ALTER TABLE dbo.tblMyCompanyInfo2 ADD QBOCompanyId nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'QBOAccessTokenCreationDateTime') ALTER TABLE dbo.tblMyCompanyInfo2 ADD QBOAccessTokenCreationDateTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'QBOAccountSettings') ALTER TABLE dbo.tblMyCompanyInfo2 ADD QBOAccountSettings nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'QBOCanadaEdition') ALTER TABLE dbo.tblMyCompanyInfo2 ADD QBOCanadaEdition bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldMiddleInitial') ALTER TABLE dbo.tblContacts ADD fldMiddleInitial nvarchar(5) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldBillingContactID') ALTER TABLE dbo.tblContacts ADD fldBillingContactID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldTaxRegionID') ALTER TABLE dbo.tblContacts ADD fldTaxRegionID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'QBOCustomerId') ALTER TABLE dbo.tblContacts ADD QBOCustomerId nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'QBOSyncToken') ALTER TABLE dbo.tblContacts ADD QBOSyncToken nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldWorkPhoneExt') ALTER TABLE dbo.tblEmployees ADD fldWorkPhoneExt nvarchar(10) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldFax') ALTER TABLE dbo.tblEmployees ADD fldFax nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldSocialSecurityNum') ALTER TABLE dbo.tblEmployees ADD fldSocialSecurityNum nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldAddressLine1') ALTER TABLE dbo.tblEmployees ADD fldAddressLine1 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldAddressLine2') ALTER TABLE dbo.tblEmployees ADD fldAddressLine2 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldCity') ALTER TABLE dbo.tblEmployees ADD fldCity nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldState') ALTER TABLE dbo.tblEmployees ADD fldState nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldZip') ALTER TABLE dbo.tblEmployees ADD fldZip nvarchar(20) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldHireDate') ALTER TABLE dbo.tblEmployees ADD fldHireDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'QBOId') ALTER TABLE dbo.tblEmployees ADD QBOId nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'QBOSyncToken') ALTER TABLE dbo.tblEmployees ADD QBOSyncToken nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldIsTaxable') ALTER TABLE dbo.valTblWorkCodes ADD fldIsTaxable bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldCompanyID') ALTER TABLE dbo.valTblWorkCodes ADD fldCompanyID int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'QBOId') ALTER TABLE dbo.valTblWorkCodes ADD QBOId nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceIncludeExpense') ALTER TABLE dbo.tblInvoice ADD fldInvoiceIncludeExpense bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldExpenseOverride') ALTER TABLE dbo.tblInvoice ADD fldExpenseOverride smallint NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceExpenseOverrideAmount') ALTER TABLE dbo.tblInvoice ADD fldInvoiceExpenseOverrideAmount money NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceExpenseOverrideDesc') ALTER TABLE dbo.tblInvoice ADD fldInvoiceExpenseOverrideDesc nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldFinanceChargeAmount') ALTER TABLE dbo.tblInvoice ADD fldFinanceChargeAmount float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldLateChargeDescription') ALTER TABLE dbo.tblInvoice ADD fldLateChargeDescription nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceDiscount') ALTER TABLE dbo.tblInvoice ADD fldInvoiceDiscount money NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldExcludeSalesTax') ALTER TABLE dbo.tblInvoice ADD fldExcludeSalesTax bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'QBOId') ALTER TABLE dbo.tblInvoice ADD QBOId nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'QBOSyncToken') ALTER TABLE dbo.tblInvoice ADD QBOSyncToken nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblPayment') AND name = 'fldPaymentTypeID') ALTER TABLE dbo.tblPayment ADD fldPaymentTypeID int NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblPayment') AND name = 'QBOId') ALTER TABLE dbo.tblPayment ADD QBOId nvarchar(50) NULL;
IF OBJECT_ID('dbo.valTblTimeCardExpenseCode') IS NULL CREATE TABLE dbo.valTblTimeCardExpenseCode (fldTCExpenseCodeID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldTCExpenseCodeDesc nvarchar(100) NULL);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblTimeCardExpenseCode') AND name = 'fldIsTaxable') ALTER TABLE dbo.valTblTimeCardExpenseCode ADD fldIsTaxable bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblTimeCardExpenseCode') AND name = 'QBOId') ALTER TABLE dbo.valTblTimeCardExpenseCode ADD QBOId nvarchar(50) NULL;

IF OBJECT_ID('dbo.valTblTaxRegions') IS NULL CREATE TABLE dbo.valTblTaxRegions (fldTaxRegionID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldTaxRegionDesc nvarchar(100) NULL, QBOId nvarchar(50) NULL);
IF OBJECT_ID('dbo.valTblPaymentTypes') IS NULL CREATE TABLE dbo.valTblPaymentTypes (fldPaymentTypeID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldPaymentTypeDesc nvarchar(50) NULL, fldPaymentCreditCard bit NULL, QBOId nvarchar(50) NULL);
