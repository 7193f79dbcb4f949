-- 047 ReportsGenerator: the tables and columns its reports read (T-SQL), loaded after PelriNorPro.sql. Each table and
-- column is added only when no other schema file has added it.
-- Lookups
IF OBJECT_ID('dbo.valTblStates') IS NULL CREATE TABLE dbo.valTblStates (StateID int IDENTITY(1,1) NOT NULL PRIMARY KEY, [State/Province] nvarchar(50) NULL, fldStateName nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblCountries') IS NULL CREATE TABLE dbo.valTblCountries (fldCountryID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldCountry nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblEntityTypes') IS NULL CREATE TABLE dbo.valTblEntityTypes (fldEntityTypeID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldEntityType nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblProfessions') IS NULL CREATE TABLE dbo.valTblProfessions (fldProfessionID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProfession nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblIndustry') IS NULL CREATE TABLE dbo.valTblIndustry (fldIndustryID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldIndustry nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblProductLines') IS NULL CREATE TABLE dbo.valTblProductLines (fldProductLineID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProductLine nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblFamilyRelationships') IS NULL CREATE TABLE dbo.valTblFamilyRelationships (fldFamilyRelationID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldFamilyRelationDesc nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblWorkCodeGroups') IS NULL CREATE TABLE dbo.valTblWorkCodeGroups (fldWorkCodeGroupID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldWorkCodeGroupDescription nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblWorkCodeDepartments') IS NULL CREATE TABLE dbo.valTblWorkCodeDepartments (fldWorkCodeDeptID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldWorkCodeDeptDesc nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblTimeCardExpenseCode') IS NULL CREATE TABLE dbo.valTblTimeCardExpenseCode (fldTCExpenseCodeID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldTCExpenseCodeDesc nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblInvoiceCodes') IS NULL CREATE TABLE dbo.valTblInvoiceCodes (fldInvoiceCodeID int NOT NULL PRIMARY KEY, fldInvoiceCodeDesc nvarchar(50) NULL);
IF OBJECT_ID('dbo.valTblProjectDescriptions') IS NULL CREATE TABLE dbo.valTblProjectDescriptions (fldProjectDescriptionID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProjectDesc nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblProjectStatus') IS NULL CREATE TABLE dbo.valTblProjectStatus (fldProjectStatusID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProjectStatusDesc nvarchar(100) NULL);
IF OBJECT_ID('dbo.valTblInvoiceClosing') IS NULL CREATE TABLE dbo.valTblInvoiceClosing (fldInvoiceClosingID nvarchar(20) NOT NULL PRIMARY KEY, fldInvoiceClosing nvarchar(max) NULL);

-- Contacts: address, phones, managers, custom fields; groups; portal and sensitive data
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAccountNumber') ALTER TABLE dbo.tblContacts ADD fldAccountNumber nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldPrintAs') ALTER TABLE dbo.tblContacts ADD fldPrintAs nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAddressLine1') ALTER TABLE dbo.tblContacts ADD fldAddressLine1 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAddressLine2') ALTER TABLE dbo.tblContacts ADD fldAddressLine2 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAddressLine3') ALTER TABLE dbo.tblContacts ADD fldAddressLine3 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCity') ALTER TABLE dbo.tblContacts ADD fldCity nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldState') ALTER TABLE dbo.tblContacts ADD fldState int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldZipCode') ALTER TABLE dbo.tblContacts ADD fldZipCode nvarchar(20) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCountry') ALTER TABLE dbo.tblContacts ADD fldCountry nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldEmailAddress') ALTER TABLE dbo.tblContacts ADD fldEmailAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldWebAddress') ALTER TABLE dbo.tblContacts ADD fldWebAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldMainPhone') ALTER TABLE dbo.tblContacts ADD fldMainPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldMainExtension') ALTER TABLE dbo.tblContacts ADD fldMainExtension nvarchar(10) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldWorkPhone') ALTER TABLE dbo.tblContacts ADD fldWorkPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldWorkExtension') ALTER TABLE dbo.tblContacts ADD fldWorkExtension nvarchar(10) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldHomePhone') ALTER TABLE dbo.tblContacts ADD fldHomePhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldFaxPhone') ALTER TABLE dbo.tblContacts ADD fldFaxPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldMobilePhone') ALTER TABLE dbo.tblContacts ADD fldMobilePhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldContactTypeID') ALTER TABLE dbo.tblContacts ADD fldContactTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldEntityTypeID') ALTER TABLE dbo.tblContacts ADD fldEntityTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldProfessionID') ALTER TABLE dbo.tblContacts ADD fldProfessionID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldIndustryID') ALTER TABLE dbo.tblContacts ADD fldIndustryID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldProductLine1ID') ALTER TABLE dbo.tblContacts ADD fldProductLine1ID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldProductLine2ID') ALTER TABLE dbo.tblContacts ADD fldProductLine2ID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldProductLine3ID') ALTER TABLE dbo.tblContacts ADD fldProductLine3ID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAssignedEmpID') ALTER TABLE dbo.tblContacts ADD fldAssignedEmpID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldBillingManagerID') ALTER TABLE dbo.tblContacts ADD fldBillingManagerID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldBillingContactID') ALTER TABLE dbo.tblContacts ADD fldBillingContactID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldOwnerID') ALTER TABLE dbo.tblContacts ADD fldOwnerID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldReferredBy') ALTER TABLE dbo.tblContacts ADD fldReferredBy int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCreatedBy') ALTER TABLE dbo.tblContacts ADD fldCreatedBy int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldModifiedBy') ALTER TABLE dbo.tblContacts ADD fldModifiedBy int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldFYEnding') ALTER TABLE dbo.tblContacts ADD fldFYEnding datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldDOB') ALTER TABLE dbo.tblContacts ADD fldDOB datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldEDDNumber') ALTER TABLE dbo.tblContacts ADD fldEDDNumber nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldNotes') ALTER TABLE dbo.tblContacts ADD fldNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCustom1') ALTER TABLE dbo.tblContacts ADD fldCustom1 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCustom2') ALTER TABLE dbo.tblContacts ADD fldCustom2 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCustom3') ALTER TABLE dbo.tblContacts ADD fldCustom3 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCustom4') ALTER TABLE dbo.tblContacts ADD fldCustom4 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCustom5') ALTER TABLE dbo.tblContacts ADD fldCustom5 nvarchar(100) NULL;
-- Which reports go with the contact's invoices: source 1 the company's settings, otherwise the contact's own.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldIncludeInvoiceReportsSource') ALTER TABLE dbo.tblContacts ADD fldIncludeInvoiceReportsSource int NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldIncludeStatementOnInvoice') ALTER TABLE dbo.tblContacts ADD fldIncludeStatementOnInvoice bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldIncludeWipReportOnInvoice') ALTER TABLE dbo.tblContacts ADD fldIncludeWipReportOnInvoice bit NOT NULL DEFAULT 0;
IF OBJECT_ID('dbo.ContactGroupContact') IS NULL CREATE TABLE dbo.ContactGroupContact (ContactGroupContactID int IDENTITY(1,1) NOT NULL PRIMARY KEY, ContactGroupID int NOT NULL, ContactID int NOT NULL, ContactTypeID int NOT NULL DEFAULT 1);
-- SensitiveInfo holds <SensitiveInfo><FEIN/><SocialSecurityNum/><StateID/><StateBoardNumber/></SensitiveInfo>, each value encrypted (otCryptoProvider).
IF OBJECT_ID('dbo.ContactInformation') IS NULL CREATE TABLE dbo.ContactInformation (ContactID int NOT NULL PRIMARY KEY, PortalUserID int NULL, SensitiveInfo nvarchar(max) NULL);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldTitle') ALTER TABLE dbo.tblAltContacts ADD fldTitle nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldWorkPhone') ALTER TABLE dbo.tblAltContacts ADD fldWorkPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldWorkExt') ALTER TABLE dbo.tblAltContacts ADD fldWorkExt nvarchar(10) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldEmailAddress') ALTER TABLE dbo.tblAltContacts ADD fldEmailAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldRelationshipTypeID') ALTER TABLE dbo.tblFamilyInfo ADD fldRelationshipTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldHomePhone') ALTER TABLE dbo.tblFamilyInfo ADD fldHomePhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldEmail') ALTER TABLE dbo.tblFamilyInfo ADD fldEmail nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldDOB') ALTER TABLE dbo.tblFamilyInfo ADD fldDOB datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldOfficeID') ALTER TABLE dbo.tblFamilyInfo ADD fldOfficeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldSocialSecurityNum') ALTER TABLE dbo.tblFamilyInfo ADD fldSocialSecurityNum nvarchar(255) NULL;
IF OBJECT_ID('dbo.tblContactRelationships') IS NULL CREATE TABLE dbo.tblContactRelationships (fldRelationshipID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldContactID int NOT NULL, fldRelatedContactID int NOT NULL, fldRelation nvarchar(50) NULL, fldDescription nvarchar(255) NULL);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'fldNoteTime') ALTER TABLE dbo.tblNotes ADD fldNoteTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'fldNoteMemo') ALTER TABLE dbo.tblNotes ADD fldNoteMemo nvarchar(max) NULL;

-- Staff
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'FullName') ALTER TABLE dbo.tblEmployees ADD FullName AS (CAST(LTRIM(RTRIM(ISNULL(fldFirstName, '') + ' ' + ISNULL(fldLastName, ''))) AS nvarchar(101)));
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldSortOrder') ALTER TABLE dbo.tblEmployees ADD fldSortOrder int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldIsSalary') ALTER TABLE dbo.tblEmployees ADD fldIsSalary bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldCurrentEmployee') ALTER TABLE dbo.tblEmployees ADD fldCurrentEmployee bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldBillingRate') ALTER TABLE dbo.tblEmployees ADD fldBillingRate money NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldCostRate') ALTER TABLE dbo.tblEmployees ADD fldCostRate money NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'LastFirstName') ALTER TABLE dbo.tblEmployees ADD LastFirstName AS (CAST(LTRIM(RTRIM(ISNULL(fldLastName, '') + ', ' + ISNULL(fldFirstName, ''))) AS nvarchar(102)));

-- Company settings read by the reports
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldCustom1Label') ALTER TABLE dbo.tblMyCompanyInfo ADD fldCustom1Label nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldCustom2Label') ALTER TABLE dbo.tblMyCompanyInfo ADD fldCustom2Label nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldCustom3Label') ALTER TABLE dbo.tblMyCompanyInfo ADD fldCustom3Label nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldCustom4Label') ALTER TABLE dbo.tblMyCompanyInfo ADD fldCustom4Label nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldCustom5Label') ALTER TABLE dbo.tblMyCompanyInfo ADD fldCustom5Label nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldPayPeriodID') ALTER TABLE dbo.tblMyCompanyInfo ADD fldPayPeriodID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldPayRollEndDate') ALTER TABLE dbo.tblMyCompanyInfo ADD fldPayRollEndDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldMileageRate') ALTER TABLE dbo.tblMyCompanyInfo ADD fldMileageRate money NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldPeriodEndingWeekDay') ALTER TABLE dbo.tblMyCompanyInfo ADD fldPeriodEndingWeekDay int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldPeriod1stBegin') ALTER TABLE dbo.tblMyCompanyInfo ADD fldPeriod1stBegin int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldPeriod2ndBegin') ALTER TABLE dbo.tblMyCompanyInfo ADD fldPeriod2ndBegin int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldTimeCardNote') ALTER TABLE dbo.tblMyCompanyInfo ADD fldTimeCardNote nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldSalesTaxExpenseCode') ALTER TABLE dbo.tblMyCompanyInfo ADD fldSalesTaxExpenseCode int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldAgingToday') ALTER TABLE dbo.tblMyCompanyInfo ADD fldAgingToday bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldUseTextForFooter') ALTER TABLE dbo.tblMyCompanyInfo ADD fldUseTextForFooter bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldLetterheadGraphic') ALTER TABLE dbo.tblMyCompanyInfo ADD fldLetterheadGraphic varbinary(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldInvoiceFirstPageFooter') ALTER TABLE dbo.tblMyCompanyInfo ADD fldInvoiceFirstPageFooter nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldFooterImage') ALTER TABLE dbo.tblMyCompanyInfo ADD fldFooterImage varbinary(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'CompanyGroupID') ALTER TABLE dbo.tblMyCompanyInfo2 ADD CompanyGroupID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldCompanyCountryID') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldCompanyCountryID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldIncludeStatementOnInvoice') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldIncludeStatementOnInvoice bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldIncludeWipReportOnInvoice') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldIncludeWipReportOnInvoice bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldLetterheadUseCustomPosition') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldLetterheadUseCustomPosition bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldLetterheadCustomWidth') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldLetterheadCustomWidth int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldLetterheadCustomHeight') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldLetterheadCustomHeight int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldLetterheadCustomXPosition') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldLetterheadCustomXPosition int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldLetterheadCustomYPosition') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldLetterheadCustomYPosition int NULL;

-- Work codes and time cards (fees, expenses, mileage)
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldWorkCodeGroupID') ALTER TABLE dbo.valTblWorkCodes ADD fldWorkCodeGroupID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldWorkCodeDeptID') ALTER TABLE dbo.valTblWorkCodes ADD fldWorkCodeDeptID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldSortOrder') ALTER TABLE dbo.valTblWorkCodes ADD fldSortOrder int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldPaidTimeOff') ALTER TABLE dbo.valTblWorkCodes ADD fldPaidTimeOff bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardWorkCodeID') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardWorkCodeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardProjectID') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardProjectID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardStartTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardStartTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardEndTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardEndTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardTotalTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardTotalTime float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBillableTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBillableTime float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBillableRate') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBillableRate money NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBillable') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBillable bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardMarkUpHrs') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardMarkUpHrs float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardMarkUpDollars') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardMarkUpDollars money NULL;
-- Billing status: 1 unbilled, 2 billed, 3 no charge, 4 written off.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardInvoiceCodeID') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardInvoiceCodeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardInvoiceID') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardInvoiceID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardLineItemID') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardLineItemID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBilledAmount') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBilledAmount money NULL;
IF OBJECT_ID('dbo.tblTimeCardExpense') IS NULL CREATE TABLE dbo.tblTimeCardExpense (fldTCExpenseID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldTCExpenseTimeCardID int NOT NULL, fldTCExpenseCodeID int NULL,
    fldTCExpenseDesc nvarchar(255) NULL, fldTCExpenseAmount money NULL, fldTCExpenseMarkupAmt money NULL, fldTCExpenseBillable bit NOT NULL DEFAULT 1, fldTCExpenseReimburse bit NOT NULL DEFAULT 0);
IF OBJECT_ID('dbo.tblTimeCardMileage') IS NULL CREATE TABLE dbo.tblTimeCardMileage (fldTCMileageID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldTCMileageTimeCardID int NOT NULL, fldTCMileageStart float NULL, fldTCMileageStop float NULL,
    fldTCMileageTotal float NULL, fldTCMileageCostPerMile money NULL, fldTCMileageFlatRate money NULL, fldTCMileageBillable bit NOT NULL DEFAULT 1, fldTCMileageReimbursable bit NOT NULL DEFAULT 0);

-- Invoices and payments. Payment types: 1 payment, 2 credit memo, 3 discount, 4 finance charge, 5 debit memo.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceContactID') ALTER TABLE dbo.tblInvoice ADD fldInvoiceContactID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceNumber') ALTER TABLE dbo.tblInvoice ADD fldInvoiceNumber int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceTypeNewID') ALTER TABLE dbo.tblInvoice ADD fldInvoiceTypeNewID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceStatusID') ALTER TABLE dbo.tblInvoice ADD fldInvoiceStatusID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceNote') ALTER TABLE dbo.tblInvoice ADD fldInvoiceNote nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceCompanyName') ALTER TABLE dbo.tblInvoice ADD fldInvoiceCompanyName nvarchar(100) NULL;
-- Invoice layout: invoice type (InvoiceManager.InvoiceType), level of detail (InvoiceDetailLevel), what prints, and its texts.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceLevelOfDetail') ALTER TABLE dbo.tblInvoice ADD fldInvoiceLevelOfDetail int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoicePrintAmounts') ALTER TABLE dbo.tblInvoice ADD fldInvoicePrintAmounts bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceShowSubtotal') ALTER TABLE dbo.tblInvoice ADD fldInvoiceShowSubtotal bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceDefaultPrintHours') ALTER TABLE dbo.tblInvoice ADD fldInvoiceDefaultPrintHours bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceDefaultPrintRates') ALTER TABLE dbo.tblInvoice ADD fldInvoiceDefaultPrintRates bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceDefaultPrintStaff') ALTER TABLE dbo.tblInvoice ADD fldInvoiceDefaultPrintStaff bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoicePrintTimeCardNotes') ALTER TABLE dbo.tblInvoice ADD fldInvoicePrintTimeCardNotes bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceBillingHeading') ALTER TABLE dbo.tblInvoice ADD fldInvoiceBillingHeading nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceBillingDesc') ALTER TABLE dbo.tblInvoice ADD fldInvoiceBillingDesc nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceBillingClosing') ALTER TABLE dbo.tblInvoice ADD fldInvoiceBillingClosing nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceBodyPageHeader') ALTER TABLE dbo.tblInvoice ADD fldInvoiceBodyPageHeader nvarchar(max) NULL;
-- Letterhead: made from the company's text, or letterhead paper (PrintOnLetterhead) printed with the company's graphic or,
-- pre-printed, left blank down to the top margin (twips); page margin (InvoiceManager.PageMargin), footer size
-- (InvoiceManager.FooterSize), totals, and the staff names' form (1 initials, 2 first initial and last name, 3 full name).
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoicePrintOnLetterhead') ALTER TABLE dbo.tblInvoice ADD fldInvoicePrintOnLetterhead bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceUseLetterheadGraphic') ALTER TABLE dbo.tblInvoice ADD fldInvoiceUseLetterheadGraphic bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoicePageMargin') ALTER TABLE dbo.tblInvoice ADD fldInvoicePageMargin int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceTopMargin') ALTER TABLE dbo.tblInvoice ADD fldInvoiceTopMargin int NOT NULL DEFAULT 1440;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceFooterSize') ALTER TABLE dbo.tblInvoice ADD fldInvoiceFooterSize int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceHideZeroTimeCards') ALTER TABLE dbo.tblInvoice ADD fldInvoiceHideZeroTimeCards bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceUnderlineTotal') ALTER TABLE dbo.tblInvoice ADD fldInvoiceUnderlineTotal bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceAlwaysPrintAmountInTotals') ALTER TABLE dbo.tblInvoice ADD fldInvoiceAlwaysPrintAmountInTotals bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoicePrintGrandSubtotal') ALTER TABLE dbo.tblInvoice ADD fldInvoicePrintGrandSubtotal bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldInvoiceDefaultPrintStaffOptions') ALTER TABLE dbo.tblInvoice ADD fldInvoiceDefaultPrintStaffOptions int NOT NULL DEFAULT 3;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblPayment') AND name = 'fldPaymentTypeID') ALTER TABLE dbo.tblPayment ADD fldPaymentTypeID int NOT NULL DEFAULT 1;
IF OBJECT_ID('dbo.valTblInvoiceStatus') IS NULL CREATE TABLE dbo.valTblInvoiceStatus (fldInvoiceStatusID int NOT NULL PRIMARY KEY, fldInvoiceStatus nvarchar(50) NULL);
IF OBJECT_ID('dbo.InvoiceLineItems') IS NULL CREATE TABLE dbo.InvoiceLineItems (LineItemID int IDENTITY(1,1) NOT NULL PRIMARY KEY, InvoiceID int NOT NULL, LineItemTypeID int NULL, Description nvarchar(max) NULL,
    ProjectID int NULL, WorkCodeID int NULL, EmployeeID int NULL, ServiceDate datetime NULL, Quantity float NULL, Amount money NULL, SortOrder float NULL, ShowQuantity bit NOT NULL DEFAULT 0);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.InvoiceLineItems') AND name = 'Rate') ALTER TABLE dbo.InvoiceLineItems ADD Rate money NULL;

-- Projects: due dates, status assignments (the project's current step), checklists, notes
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectYear') ALTER TABLE dbo.tblProject ADD fldProjectYear int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectEmployeeID') ALTER TABLE dbo.tblProject ADD fldProjectEmployeeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'StaffInChargeID') ALTER TABLE dbo.tblProject ADD StaffInChargeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'CurrentStatusDescriptionID') ALTER TABLE dbo.tblProject ADD CurrentStatusDescriptionID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectReceivedDate') ALTER TABLE dbo.tblProject ADD fldProjectReceivedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldPromisedDate') ALTER TABLE dbo.tblProject ADD fldPromisedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectDueDate') ALTER TABLE dbo.tblProject ADD fldProjectDueDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectCompleted') ALTER TABLE dbo.tblProject ADD fldProjectCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectCompleteDate') ALTER TABLE dbo.tblProject ADD fldProjectCompleteDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectNote') ALTER TABLE dbo.tblProject ADD fldProjectNote nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectBudgetHours') ALTER TABLE dbo.tblProject ADD fldProjectBudgetHours float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectBudgetAmount') ALTER TABLE dbo.tblProject ADD fldProjectBudgetAmount money NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusDescriptionID') ALTER TABLE dbo.tblProjectStatus ADD fldStatusDescriptionID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusEmployeeID') ALTER TABLE dbo.tblProjectStatus ADD fldStatusEmployeeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusLocationID') ALTER TABLE dbo.tblProjectStatus ADD fldStatusLocationID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusBeginDate') ALTER TABLE dbo.tblProjectStatus ADD fldStatusBeginDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusDueDate') ALTER TABLE dbo.tblProjectStatus ADD fldStatusDueDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusCompleted') ALTER TABLE dbo.tblProjectStatus ADD fldStatusCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusCompletedDate') ALTER TABLE dbo.tblProjectStatus ADD fldStatusCompletedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusAssignedByID') ALTER TABLE dbo.tblProjectStatus ADD fldStatusAssignedByID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusNote') ALTER TABLE dbo.tblProjectStatus ADD fldStatusNote nvarchar(max) NULL;
IF OBJECT_ID('dbo.tblProjectNotes') IS NULL CREATE TABLE dbo.tblProjectNotes (fldProjectNoteID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProjectID int NOT NULL, fldProjectNoteDate datetime NULL, fldProjectNote nvarchar(max) NULL);
-- One checklist table for the project checklists (047) and the call/to-do checklists (051).
IF OBJECT_ID('dbo.tblChecklist') IS NULL CREATE TABLE dbo.tblChecklist (fldChecklistID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProjectID int NOT NULL DEFAULT 0, fldStatusID int NULL, fldItem nvarchar(255) NULL, fldDone bit NOT NULL DEFAULT 0, fldMissingInfo bit NOT NULL DEFAULT 0, fldSourceType nvarchar(20) NOT NULL DEFAULT '', fldSourceID int NOT NULL DEFAULT 0, fldDescription nvarchar(255) NULL, fldCompleted bit NOT NULL DEFAULT 0);

-- Activities: calls, to-dos and appointments
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallTime') ALTER TABLE dbo.tblCalls ADD fldCallTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldFor') ALTER TABLE dbo.tblCalls ADD fldFor int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallAssignedByID') ALTER TABLE dbo.tblCalls ADD fldCallAssignedByID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldNotes') ALTER TABLE dbo.tblCalls ADD fldNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCompleted') ALTER TABLE dbo.tblCalls ADD fldCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallDateCompleted') ALTER TABLE dbo.tblCalls ADD fldCallDateCompleted datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldPriority') ALTER TABLE dbo.tblCalls ADD fldPriority int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoDate') ALTER TABLE dbo.tblToDos ADD fldToDoDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoAssignedByID') ALTER TABLE dbo.tblToDos ADD fldToDoAssignedByID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoNotes') ALTER TABLE dbo.tblToDos ADD fldToDoNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoCompleted') ALTER TABLE dbo.tblToDos ADD fldToDoCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoDateCompleted') ALTER TABLE dbo.tblToDos ADD fldToDoDateCompleted datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoPriority') ALTER TABLE dbo.tblToDos ADD fldToDoPriority int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldDisplayAs') ALTER TABLE dbo.tblSchedule ADD fldDisplayAs nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleNotes') ALTER TABLE dbo.tblSchedule ADD fldScheduleNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleTypeID') ALTER TABLE dbo.tblSchedule ADD fldScheduleTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleCompleted') ALTER TABLE dbo.tblSchedule ADD fldScheduleCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleCompletedDate') ALTER TABLE dbo.tblSchedule ADD fldScheduleCompletedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldPriority') ALTER TABLE dbo.tblSchedule ADD fldPriority int NULL;

-- Delivery schedule of automated custom reports (LinqLayer/ReportsGenerator/ReportsCustom.vb)
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'DeliveryRecurrenceType') ALTER TABLE dbo.ReportsCustom ADD DeliveryRecurrenceType int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'DeliveryInterval') ALTER TABLE dbo.ReportsCustom ADD DeliveryInterval int NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'DeliveryDayOfMonth') ALTER TABLE dbo.ReportsCustom ADD DeliveryDayOfMonth int NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'DeliveryInstance') ALTER TABLE dbo.ReportsCustom ADD DeliveryInstance int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'DeliveryDayOfTheWeekMask') ALTER TABLE dbo.ReportsCustom ADD DeliveryDayOfTheWeekMask int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'DeliveryMonthOfYear') ALTER TABLE dbo.ReportsCustom ADD DeliveryMonthOfYear int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'DeliveryTime') ALTER TABLE dbo.ReportsCustom ADD DeliveryTime datetime NOT NULL DEFAULT '1970-01-01 08:00:00';

-- Reference values the reports label their rows with
IF NOT EXISTS (SELECT * FROM dbo.valTblInvoiceCodes WHERE fldInvoiceCodeID = 1) INSERT INTO dbo.valTblInvoiceCodes (fldInvoiceCodeID, fldInvoiceCodeDesc) VALUES (1, 'Unbilled');
IF NOT EXISTS (SELECT * FROM dbo.valTblInvoiceCodes WHERE fldInvoiceCodeID = 2) INSERT INTO dbo.valTblInvoiceCodes (fldInvoiceCodeID, fldInvoiceCodeDesc) VALUES (2, 'Billed');
IF NOT EXISTS (SELECT * FROM dbo.valTblInvoiceCodes WHERE fldInvoiceCodeID = 3) INSERT INTO dbo.valTblInvoiceCodes (fldInvoiceCodeID, fldInvoiceCodeDesc) VALUES (3, 'No Charge');
IF NOT EXISTS (SELECT * FROM dbo.valTblInvoiceCodes WHERE fldInvoiceCodeID = 4) INSERT INTO dbo.valTblInvoiceCodes (fldInvoiceCodeID, fldInvoiceCodeDesc) VALUES (4, 'Written Off');
IF NOT EXISTS (SELECT * FROM dbo.valTblInvoiceStatus WHERE fldInvoiceStatusID = 1) INSERT INTO dbo.valTblInvoiceStatus (fldInvoiceStatusID, fldInvoiceStatus) VALUES (1, 'Open');
IF NOT EXISTS (SELECT * FROM dbo.valTblInvoiceStatus WHERE fldInvoiceStatusID = 2) INSERT INTO dbo.valTblInvoiceStatus (fldInvoiceStatusID, fldInvoiceStatus) VALUES (2, 'Paid');
IF NOT EXISTS (SELECT * FROM dbo.valTblInvoiceStatus WHERE fldInvoiceStatusID = 3) INSERT INTO dbo.valTblInvoiceStatus (fldInvoiceStatusID, fldInvoiceStatus) VALUES (3, 'Void');
