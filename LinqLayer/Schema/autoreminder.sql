-- AutoReminder (002/039): the reminder intervals per event type, the e-mail templates, the log of sent reminders,
-- and the schedule and contact columns the reminder queries read. Loaded after PelriNorPro.sql:
--   mono stubs/SqlServer/bin/Debug/SqlServer.exe --data ./data --load PelriNorPro LinqLayer/Schema/autoreminder.sql
-- Columns that other parts may add to the same tables are added only when missing.

IF OBJECT_ID('dbo.tblAutoReminderIntervals') IS NULL CREATE TABLE dbo.tblAutoReminderIntervals (
    fldAutoReminderIntervalID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldCompanyID int NOT NULL,
    fldEventTypeID int NOT NULL,
    fldFirstEnabled bit NULL,
    fldFirstAmount int NULL,
    fldFirstIntervalType nvarchar(20) NULL,
    fldSecondEnabled bit NULL,
    fldSecondAmount int NULL,
    fldSecondIntervalType nvarchar(20) NULL,
    fldThirdEnabled bit NULL,
    fldThirdAmount int NULL,
    fldThirdIntervalType nvarchar(20) NULL,
    fldTextEnabled bit NULL,
    fldTextAmount int NULL,
    fldTextIntervalType nvarchar(20) NULL,
    fldTextMessage nvarchar(max) NULL
);

IF OBJECT_ID('dbo.tblEmailTemplates') IS NULL CREATE TABLE dbo.tblEmailTemplates (
    fldEmailTemplateID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldCompanyID int NOT NULL,
    fldStandardTemplateID int NULL,
    fldSubject nvarchar(255) NULL,
    fldEmailFrom nvarchar(255) NULL,
    fldEmailFromDisplay nvarchar(255) NULL,
    fldEmailBody nvarchar(max) NULL,
    fldEmailBodyHTML nvarchar(max) NULL,
    fldEmailClosing nvarchar(max) NULL,
    fldEmailClosingHTML nvarchar(max) NULL
);

IF OBJECT_ID('dbo.tblEmailLog') IS NULL CREATE TABLE dbo.tblEmailLog (
    fldEmailLogID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldScheduleID int NOT NULL,
    fldDateSent datetime NULL,
    fldSentByEmployeeID int NULL,
    fldAutoReminderNum int NULL,
    fldEmailData nvarchar(max) NULL,
    fldEmailFrom nvarchar(255) NULL,
    fldEmailTo nvarchar(max) NULL
);

-- The appointment's event type (valTblScheduleColor) and, when someone else than its contact gets the reminder,
-- that person: fldReminderContactType 0 contact, 1 alternate contact, 2 dependant.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleTypeID') ALTER TABLE dbo.tblSchedule ADD fldScheduleTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldReminderContactID') ALTER TABLE dbo.tblSchedule ADD fldReminderContactID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldReminderContactType') ALTER TABLE dbo.tblSchedule ADD fldReminderContactType int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldEmailAddress') ALTER TABLE dbo.tblContacts ADD fldEmailAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldMobilePhone') ALTER TABLE dbo.tblContacts ADD fldMobilePhone nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldEmailAddress') ALTER TABLE dbo.tblAltContacts ADD fldEmailAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldMobile') ALTER TABLE dbo.tblAltContacts ADD fldMobile nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldEmail') ALTER TABLE dbo.tblFamilyInfo ADD fldEmail nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldMobileNumber') ALTER TABLE dbo.tblFamilyInfo ADD fldMobileNumber nvarchar(50) NULL;

-- The sample company's three reminder e-mails (fldStandardTemplateID: TemplateTypes.AutoEmail1..3). Merge fields in
-- brackets: [FirstName] [LastName] [AppointmentDate] [AppointmentTime] [CompanyName].
IF NOT EXISTS (SELECT * FROM dbo.tblEmailTemplates WHERE fldCompanyID = 0 AND fldStandardTemplateID = 1) INSERT INTO dbo.tblEmailTemplates (fldCompanyID, fldStandardTemplateID, fldSubject, fldEmailFrom, fldEmailFromDisplay, fldEmailBody, fldEmailBodyHTML, fldEmailClosing, fldEmailClosingHTML) VALUES (0, 1, 'Your appointment on [AppointmentDate]', 'office@sample-company.example', 'Sample Company', 'Dear [FirstName] [LastName],' + CHAR(13) + CHAR(10) + 'this is a reminder of your appointment on [AppointmentDate] at [AppointmentTime].', '<p>Dear [FirstName] [LastName],</p><p>this is a reminder of your appointment on [AppointmentDate] at [AppointmentTime].</p>', 'Kind regards,' + CHAR(13) + CHAR(10) + '[CompanyName]', '<p>Kind regards,<br/>[CompanyName]</p>');
IF NOT EXISTS (SELECT * FROM dbo.tblEmailTemplates WHERE fldCompanyID = 0 AND fldStandardTemplateID = 2) INSERT INTO dbo.tblEmailTemplates (fldCompanyID, fldStandardTemplateID, fldSubject, fldEmailFrom, fldEmailFromDisplay, fldEmailBody, fldEmailBodyHTML, fldEmailClosing, fldEmailClosingHTML) VALUES (0, 2, 'Reminder: appointment on [AppointmentDate]', 'office@sample-company.example', 'Sample Company', 'Dear [FirstName] [LastName],' + CHAR(13) + CHAR(10) + 'we look forward to seeing you on [AppointmentDate] at [AppointmentTime].', '<p>Dear [FirstName] [LastName],</p><p>we look forward to seeing you on [AppointmentDate] at [AppointmentTime].</p>', 'Kind regards,' + CHAR(13) + CHAR(10) + '[CompanyName]', '<p>Kind regards,<br/>[CompanyName]</p>');
IF NOT EXISTS (SELECT * FROM dbo.tblEmailTemplates WHERE fldCompanyID = 0 AND fldStandardTemplateID = 3) INSERT INTO dbo.tblEmailTemplates (fldCompanyID, fldStandardTemplateID, fldSubject, fldEmailFrom, fldEmailFromDisplay, fldEmailBody, fldEmailBodyHTML, fldEmailClosing, fldEmailClosingHTML) VALUES (0, 3, 'Last reminder: appointment at [AppointmentTime]', 'office@sample-company.example', 'Sample Company', 'Dear [FirstName] [LastName],' + CHAR(13) + CHAR(10) + 'your appointment is on [AppointmentDate] at [AppointmentTime].', '<p>Dear [FirstName] [LastName],</p><p>your appointment is on [AppointmentDate] at [AppointmentTime].</p>', 'Kind regards,' + CHAR(13) + CHAR(10) + '[CompanyName]', '<p>Kind regards,<br/>[CompanyName]</p>');
