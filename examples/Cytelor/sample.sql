-- The example's records in the sample company (load after LinqLayer/Schema/*.sql): a staff member with her portal
-- sign-in, a client with a tax id (the API's client secret) and an invoice for the desktop jobs.
INSERT INTO dbo.tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldEmailAddress, fldCurrentEmployee, fldPortalEmailAddress, fldPortalPassword, fldPortalUserID) VALUES (0, 'Ann', 'Staff', 'ann@firm.example', 1, 'ann@firm.example', 'pw', 1);
INSERT INTO dbo.tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs, fldEmailAddress, fldFEIN) VALUES (0, 1, 'Carl', 'Client', 'Client Co', 'Client Co', 'carl@client.example', '12-3456789');
INSERT INTO dbo.tblInvoice (fldContactID, fldInvoiceDate, fldInvoiceAmount, fldInvoiceNumber) SELECT fldContactID, CONVERT(datetime, '2026-12-01'), 120.00, 1001 FROM dbo.tblContacts WHERE fldEmailAddress = 'carl@client.example';
-- Her pop-ups for portal messages and files sent to her (tblNotification; IsAimiEnabled switches them on).
INSERT INTO dbo.tblNotification (NotificationID, EmployeeID, IsAimiEnabled, IsEmailEnabled, IsPersistent) SELECT 'Portal.UnreadMessage', fldEmployeeID, 1, 0, 1 FROM dbo.tblEmployees WHERE fldPortalEmailAddress = 'ann@firm.example';
INSERT INTO dbo.tblNotification (NotificationID, EmployeeID, IsAimiEnabled, IsEmailEnabled, IsPersistent) SELECT 'Portal.NewFile', fldEmployeeID, 1, 0, 1 FROM dbo.tblEmployees WHERE fldPortalEmailAddress = 'ann@firm.example';
