-- 009 calneZa: the company address, phones and portal API key sent with the e-sign company record.
ALTER TABLE dbo.tblMyCompanyInfo ADD fldAddressLine1 nvarchar(100) NULL;
ALTER TABLE dbo.tblMyCompanyInfo ADD fldAddressLine2 nvarchar(100) NULL;
ALTER TABLE dbo.tblMyCompanyInfo ADD fldCity nvarchar(50) NULL;
ALTER TABLE dbo.tblMyCompanyInfo ADD fldState nvarchar(50) NULL;
ALTER TABLE dbo.tblMyCompanyInfo ADD fldZip nvarchar(20) NULL;
ALTER TABLE dbo.tblMyCompanyInfo ADD fldVoicePhone1 nvarchar(30) NULL;
ALTER TABLE dbo.tblMyCompanyInfo ADD fldFaxPhone nvarchar(30) NULL;
ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldPortalApiKey nvarchar(100) NULL;

-- The sample company's address.
UPDATE dbo.tblMyCompanyInfo SET fldAddressLine1 = '1 Sample Street', fldCity = 'Springfield', fldState = 'IL',
    fldZip = '62701', fldVoicePhone1 = '555-0100', fldFaxPhone = '555-0101' WHERE fldCompanyID = 0;
UPDATE dbo.tblMyCompanyInfo2 SET fldPortalApiKey = 'sample-portal-key' WHERE fldCompanyID = 0;
