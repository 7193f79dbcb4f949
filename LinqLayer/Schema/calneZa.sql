-- 009 calneZa: the company address, phones and portal API key sent with the e-sign company record.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldAddressLine1') ALTER TABLE dbo.tblMyCompanyInfo ADD fldAddressLine1 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldAddressLine2') ALTER TABLE dbo.tblMyCompanyInfo ADD fldAddressLine2 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldCity') ALTER TABLE dbo.tblMyCompanyInfo ADD fldCity nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldState') ALTER TABLE dbo.tblMyCompanyInfo ADD fldState nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldZip') ALTER TABLE dbo.tblMyCompanyInfo ADD fldZip nvarchar(20) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldVoicePhone1') ALTER TABLE dbo.tblMyCompanyInfo ADD fldVoicePhone1 nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldFaxPhone') ALTER TABLE dbo.tblMyCompanyInfo ADD fldFaxPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldPortalApiKey') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldPortalApiKey nvarchar(100) NULL;

-- The sample company's address.
UPDATE dbo.tblMyCompanyInfo SET fldAddressLine1 = '1 Sample Street', fldCity = 'Springfield', fldState = 'IL',
    fldZip = '62701', fldVoicePhone1 = '555-0100', fldFaxPhone = '555-0101' WHERE fldCompanyID = 0;
UPDATE dbo.tblMyCompanyInfo2 SET fldPortalApiKey = 'sample-portal-key' WHERE fldCompanyID = 0;
