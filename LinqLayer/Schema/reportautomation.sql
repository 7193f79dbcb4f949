-- Custom report automation (007 CustomReportsAutomation.Module; LinqLayer/ReportAutomation/ReportsCustom.vb):
-- a report's group, report and view, its filters (SerializedString: XML of LinqLayer.CustomReports), whether it is
-- mailed automatically, the date of its next delivery and the addresses it goes to (separated by ";").
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'Group') ALTER TABLE dbo.ReportsCustom ADD [Group] int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'ReportID') ALTER TABLE dbo.ReportsCustom ADD ReportID int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'SelectedView') ALTER TABLE dbo.ReportsCustom ADD SelectedView int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'SerializedString') ALTER TABLE dbo.ReportsCustom ADD SerializedString nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'AutomationEnabled') ALTER TABLE dbo.ReportsCustom ADD AutomationEnabled bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'NextDeliveryDate') ALTER TABLE dbo.ReportsCustom ADD NextDeliveryDate datetime NOT NULL DEFAULT '1970-01-01';
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ReportsCustom') AND name = 'SelectedStaffEmails') ALTER TABLE dbo.ReportsCustom ADD SelectedStaffEmails nvarchar(max) NULL;

-- The mail a report goes out with (TemplateTypes.CUSTOM_REPORT_GENERATOR = 4; table as in autoreminder.sql).
IF OBJECT_ID('dbo.tblEmailTemplates') IS NULL CREATE TABLE dbo.tblEmailTemplates (fldEmailTemplateID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldCompanyID int NOT NULL, fldStandardTemplateID int NULL, fldSubject nvarchar(255) NULL, fldEmailFrom nvarchar(255) NULL, fldEmailFromDisplay nvarchar(255) NULL, fldEmailBody nvarchar(max) NULL, fldEmailBodyHTML nvarchar(max) NULL, fldEmailClosing nvarchar(max) NULL, fldEmailClosingHTML nvarchar(max) NULL);
IF NOT EXISTS (SELECT * FROM dbo.tblEmailTemplates WHERE fldStandardTemplateID = 4) INSERT INTO dbo.tblEmailTemplates (fldCompanyID, fldStandardTemplateID, fldSubject, fldEmailBodyHTML, fldEmailClosingHTML) VALUES (0, 4, 'Your report from [CompanyName]', '<p>The report you scheduled is attached.</p>', '<p>[CompanyName]</p>');
