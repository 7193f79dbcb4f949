-- Sample data for the ProFile host example (load after LinqLayer/Schema/*.sql, once the example's UpdateClient action
-- has added the contact "Smith, Ann"): a staff member (employee 1 in a new database) whose default work code is a
-- billable one, a document
-- category the company files ProFile printouts under, and the contact's 2015 tax return project.
INSERT INTO dbo.tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldCurrentEmployee, ProFileUse) VALUES (0, 'Pat', 'Lee', 1, 1);
INSERT INTO dbo.valTblWorkCodes (fldWorkCodeDesc, fldWorkCodeNumeric, fldBillable) VALUES ('Tax preparation', '100', 1);
UPDATE dbo.tblEmployees SET fldEmployeeWCDefaultID = (SELECT MAX(fldWorkCodeID) FROM dbo.valTblWorkCodes) WHERE fldFirstName = 'Pat' AND fldLastName = 'Lee';
INSERT INTO dbo.valtblFileType (fldFileTypeDescription) VALUES ('Tax Returns');
UPDATE dbo.tblMyCompanyInfo2 SET ProFileDocCategoryID = (SELECT MAX(fldFileTypeID) FROM dbo.valtblFileType) WHERE fldCompanyID = 0;
INSERT INTO dbo.valTblProjectDescriptions (fldProjectDesc) VALUES ('T1 Personal Return');
INSERT INTO dbo.tblProject (fldProjectContactID, fldProjectDescriptionID, fldProjectYear, fldProjectAlias)
    SELECT c.fldContactID, d.fldProjectDescriptionID, 2015, 'Ann' FROM dbo.tblContacts c, dbo.valTblProjectDescriptions d
    WHERE c.fldCompanyName = 'Smith, Ann' AND d.fldProjectDesc = 'T1 Personal Return';
