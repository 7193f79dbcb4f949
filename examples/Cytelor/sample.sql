-- The example's records in the sample company (load after LinqLayer/Schema/*.sql): a staff member with her portal
-- sign-in, a client with a tax id (the API's client secret) and an invoice for the desktop jobs.
INSERT INTO dbo.tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldEmailAddress, fldCurrentEmployee, fldPortalEmailAddress, fldPortalPassword, fldPortalUserID) VALUES (0, 'Ann', 'Staff', 'ann@firm.example', 1, 'ann@firm.example', 'pw', 1);
INSERT INTO dbo.tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs, fldEmailAddress, fldFEIN) VALUES (0, 1, 'Carl', 'Client', 'Client Co', 'Client Co', 'carl@client.example', '12-3456789');
INSERT INTO dbo.tblInvoice (fldContactID, fldInvoiceDate, fldInvoiceAmount, fldInvoiceNumber) SELECT fldContactID, CONVERT(datetime, '2026-12-01'), 120.00, 1001 FROM dbo.tblContacts WHERE fldEmailAddress = 'carl@client.example';
-- Her pop-ups for portal messages and files sent to her (tblNotification; IsAimiEnabled switches them on).
INSERT INTO dbo.tblNotification (NotificationID, EmployeeID, IsAimiEnabled, IsEmailEnabled, IsPersistent) SELECT 'Portal.UnreadMessage', fldEmployeeID, 1, 0, 1 FROM dbo.tblEmployees WHERE fldPortalEmailAddress = 'ann@firm.example';
INSERT INTO dbo.tblNotification (NotificationID, EmployeeID, IsAimiEnabled, IsEmailEnabled, IsPersistent) SELECT 'Portal.NewFile', fldEmployeeID, 1, 0, 1 FROM dbo.tblEmployees WHERE fldPortalEmailAddress = 'ann@firm.example';
-- The client's projects of 2026: a tax return, whose description has phases in their order (one kept off the portal,
-- AllowViewOnPortal 0; 'unprocessed' is never sent), and bookkeeping, for a file uploaded into a project new to the portal.
INSERT INTO dbo.valTblProjectDescriptions (fldProjectDesc) VALUES ('Individual Tax Return');
INSERT INTO dbo.valTblProjectDescriptions (fldProjectDesc) VALUES ('Bookkeeping');
INSERT INTO dbo.valTblProjectStatuses (fldProjectStatusDesc, AllowViewOnPortal) VALUES ('unprocessed', 1);
INSERT INTO dbo.valTblProjectStatuses (fldProjectStatusDesc, AllowViewOnPortal) VALUES ('Preparation', 1);
INSERT INTO dbo.valTblProjectStatuses (fldProjectStatusDesc, AllowViewOnPortal) VALUES ('Documents received', 1);
INSERT INTO dbo.valTblProjectStatuses (fldProjectStatusDesc, AllowViewOnPortal) VALUES ('Partner review', 0);
INSERT INTO dbo.valTblProjectStatuses (fldProjectStatusDesc, AllowViewOnPortal) VALUES ('Filed', 1);
INSERT INTO dbo.tblProjectDescriptionStatusRelationships (fldProjectDescriptionID, fldProjectStatusID, fldSortOrder) SELECT d.fldProjectDescriptionID, s.fldProjectStatusDescID, 0 FROM dbo.valTblProjectDescriptions d, dbo.valTblProjectStatuses s WHERE d.fldProjectDesc = 'Individual Tax Return' AND s.fldProjectStatusDesc = 'unprocessed';
INSERT INTO dbo.tblProjectDescriptionStatusRelationships (fldProjectDescriptionID, fldProjectStatusID, fldSortOrder) SELECT d.fldProjectDescriptionID, s.fldProjectStatusDescID, 2 FROM dbo.valTblProjectDescriptions d, dbo.valTblProjectStatuses s WHERE d.fldProjectDesc = 'Individual Tax Return' AND s.fldProjectStatusDesc = 'Preparation';
INSERT INTO dbo.tblProjectDescriptionStatusRelationships (fldProjectDescriptionID, fldProjectStatusID, fldSortOrder) SELECT d.fldProjectDescriptionID, s.fldProjectStatusDescID, 1 FROM dbo.valTblProjectDescriptions d, dbo.valTblProjectStatuses s WHERE d.fldProjectDesc = 'Individual Tax Return' AND s.fldProjectStatusDesc = 'Documents received';
INSERT INTO dbo.tblProjectDescriptionStatusRelationships (fldProjectDescriptionID, fldProjectStatusID, fldSortOrder) SELECT d.fldProjectDescriptionID, s.fldProjectStatusDescID, 3 FROM dbo.valTblProjectDescriptions d, dbo.valTblProjectStatuses s WHERE d.fldProjectDesc = 'Individual Tax Return' AND s.fldProjectStatusDesc = 'Partner review';
INSERT INTO dbo.tblProjectDescriptionStatusRelationships (fldProjectDescriptionID, fldProjectStatusID, fldSortOrder) SELECT d.fldProjectDescriptionID, s.fldProjectStatusDescID, 4 FROM dbo.valTblProjectDescriptions d, dbo.valTblProjectStatuses s WHERE d.fldProjectDesc = 'Individual Tax Return' AND s.fldProjectStatusDesc = 'Filed';
INSERT INTO dbo.tblProject (fldProjectContactID, fldProjectDescriptionID, fldYear, fldCurrentStatusID) SELECT c.fldContactID, d.fldProjectDescriptionID, 2026, s.fldProjectStatusDescID FROM dbo.tblContacts c, dbo.valTblProjectDescriptions d, dbo.valTblProjectStatuses s WHERE c.fldEmailAddress = 'carl@client.example' AND d.fldProjectDesc = 'Individual Tax Return' AND s.fldProjectStatusDesc = 'Preparation';
INSERT INTO dbo.tblProject (fldProjectContactID, fldProjectDescriptionID, fldYear) SELECT c.fldContactID, d.fldProjectDescriptionID, 2026 FROM dbo.tblContacts c, dbo.valTblProjectDescriptions d WHERE c.fldEmailAddress = 'carl@client.example' AND d.fldProjectDesc = 'Bookkeeping';
-- A questionnaire of one question, to send to the client's people (ID 1 where no other sample has questionnaires).
INSERT INTO dbo.tblQuestionnaireQuestions (fldQuestionData) VALUES ('{"Text":"Did you move in 2026?","Choices":[]}');
INSERT INTO dbo.tblQuestionnaires (fldQuestionnaireData) SELECT '{"Name":"Organizer 2026","EntityTypeIDs":[],"Questions":[{"ID":' + CONVERT(nvarchar(10), MAX(fldQuestionID)) + '}]}' FROM dbo.tblQuestionnaireQuestions;
