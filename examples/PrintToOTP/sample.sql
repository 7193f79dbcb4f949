-- Sample for 021 PrintToOTP, loaded after LinqLayer/Schema/*.sql (printtootp.sql): a staff member, the contact "Acme Ltd"
-- with its 2024 project, the document category "Invoices", and category folders in the company's document folder. Rows
-- are found by name, so the file fits a catalog that other samples have filled, and may run again.
IF NOT EXISTS (SELECT * FROM dbo.tblEmployees WHERE fldCompanyID = 0 AND fldFirstName = 'Kim' AND fldLastName = 'Lane')
    INSERT INTO dbo.tblEmployees (fldCompanyID, fldFirstName, fldLastName) VALUES (0, 'Kim', 'Lane');

IF NOT EXISTS (SELECT * FROM dbo.tblContacts WHERE fldCompanyID = 0 AND fldCompanyName = 'Acme Ltd')
    INSERT INTO dbo.tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName) VALUES (0, 1, 'Ann', 'Acme', 'Acme Ltd');

IF NOT EXISTS (SELECT * FROM dbo.tblProjectDescriptions p INNER JOIN dbo.tblContacts c ON c.fldContactID = p.fldProjectContactID
               WHERE c.fldCompanyName = 'Acme Ltd' AND p.ProjectDesc = '2024 Roof repair')
    INSERT INTO dbo.tblProjectDescriptions (fldProjectContactID, ProjectDesc, fldProjectDescription, fldProjectAlias, fldProjectYear)
    SELECT MAX(fldContactID), '2024 Roof repair', 'Roof repair', 'North wing', 2024 FROM dbo.tblContacts WHERE fldCompanyID = 0 AND fldCompanyName = 'Acme Ltd';

IF NOT EXISTS (SELECT * FROM dbo.valtblFileType WHERE fldFileTypeDescription = 'Invoices')
    INSERT INTO dbo.valtblFileType (fldFileTypeDescription) VALUES ('Invoices');

UPDATE dbo.tblMyCompanyInfo SET fldDocManageFileType = 1 WHERE fldCompanyID = 0;
