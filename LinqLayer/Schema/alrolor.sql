-- 051 AlroLor.Module (the Exchange sync): the tables and columns it reads and writes, loaded after PelriNorPro.sql.
-- Every table and column is guarded, as other files may add it too (with the same definition).

-- Employees: the Exchange login, its status and each sync's settings (XML).
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeUserLogin') ALTER TABLE dbo.tblEmployees ADD fldExchangeUserLogin nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeUserPassword') ALTER TABLE dbo.tblEmployees ADD fldExchangeUserPassword nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeServerURL') ALTER TABLE dbo.tblEmployees ADD fldExchangeServerURL nvarchar(500) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeUserUniqueID') ALTER TABLE dbo.tblEmployees ADD fldExchangeUserUniqueID nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeAuthStatus') ALTER TABLE dbo.tblEmployees ADD fldExchangeAuthStatus int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeUserOAuthToken') ALTER TABLE dbo.tblEmployees ADD fldExchangeUserOAuthToken nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeUserOAuthExpirationDate') ALTER TABLE dbo.tblEmployees ADD fldExchangeUserOAuthExpirationDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeContactSettings') ALTER TABLE dbo.tblEmployees ADD fldExchangeContactSettings nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeContactSyncWatermark') ALTER TABLE dbo.tblEmployees ADD fldExchangeContactSyncWatermark nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeContactLastSyncDate') ALTER TABLE dbo.tblEmployees ADD fldExchangeContactLastSyncDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeCalendarSettings') ALTER TABLE dbo.tblEmployees ADD fldExchangeCalendarSettings nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeMailSettings') ALTER TABLE dbo.tblEmployees ADD fldExchangeMailSettings nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldExchangeTaskSettings') ALTER TABLE dbo.tblEmployees ADD fldExchangeTaskSettings nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldSuperUser') ALTER TABLE dbo.tblEmployees ADD fldSuperUser bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldSuperAdmin') ALTER TABLE dbo.tblEmployees ADD fldSuperAdmin bit NOT NULL DEFAULT 0;

-- The company's cached Exchange OAuth tokens.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'ExchangeTokenCache') ALTER TABLE dbo.tblMyCompanyInfo2 ADD ExchangeTokenCache varbinary(max) NULL;

-- Contacts, alternates and dependants as the contact sync compares them with Exchange's.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldProfessionID') ALTER TABLE dbo.tblContacts ADD fldProfessionID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldOwnerID') ALTER TABLE dbo.tblContacts ADD fldOwnerID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAssignedEmpID') ALTER TABLE dbo.tblContacts ADD fldAssignedEmpID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldNotes') ALTER TABLE dbo.tblContacts ADD fldNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldUniqueID') ALTER TABLE dbo.tblContacts ADD fldUniqueID nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldContactImageUniqueID') ALTER TABLE dbo.tblContacts ADD fldContactImageUniqueID nvarchar(255) NULL;
IF OBJECT_ID('dbo.ContactInformation') IS NULL CREATE TABLE dbo.ContactInformation (ContactID int NOT NULL PRIMARY KEY, PortalUserID int NULL, SensitiveInfo nvarchar(max) NULL);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ContactInformation') AND name = 'ImageSource') ALTER TABLE dbo.ContactInformation ADD ImageSource int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'ProfessionID') ALTER TABLE dbo.tblAltContacts ADD ProfessionID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldNotes') ALTER TABLE dbo.tblAltContacts ADD fldNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldFax') ALTER TABLE dbo.tblAltContacts ADD fldFax nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldProfession') ALTER TABLE dbo.tblAltContacts ADD fldProfession nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldProfessionID') ALTER TABLE dbo.tblFamilyInfo ADD fldProfessionID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldMiddleInitial') ALTER TABLE dbo.tblFamilyInfo ADD fldMiddleInitial nvarchar(5) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldNotes') ALTER TABLE dbo.tblFamilyInfo ADD fldNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldFaxNumber') ALTER TABLE dbo.tblFamilyInfo ADD fldFaxNumber nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldWorkPhoneExt') ALTER TABLE dbo.tblFamilyInfo ADD fldWorkPhoneExt nvarchar(10) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldUniqueID') ALTER TABLE dbo.tblFamilyInfo ADD fldUniqueID nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldCompanyName') ALTER TABLE dbo.tblAltContacts ADD fldCompanyName nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldMiddleInitial') ALTER TABLE dbo.tblAltContacts ADD fldMiddleInitial nvarchar(5) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldWebAddress') ALTER TABLE dbo.tblAltContacts ADD fldWebAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldTel1LabelCustom') ALTER TABLE dbo.tblAltContacts ADD fldTel1LabelCustom nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldTel1Type') ALTER TABLE dbo.tblAltContacts ADD fldTel1Type nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldTel2LabelCustom') ALTER TABLE dbo.tblAltContacts ADD fldTel2LabelCustom nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldTel2Type') ALTER TABLE dbo.tblAltContacts ADD fldTel2Type nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldTel3LabelCustom') ALTER TABLE dbo.tblAltContacts ADD fldTel3LabelCustom nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldTel3Type') ALTER TABLE dbo.tblAltContacts ADD fldTel3Type nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldContactImage') ALTER TABLE dbo.tblAltContacts ADD fldContactImage varbinary(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldContactImageUniqueID') ALTER TABLE dbo.tblAltContacts ADD fldContactImageUniqueID nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldCompanyName') ALTER TABLE dbo.tblFamilyInfo ADD fldCompanyName nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldWebAddress') ALTER TABLE dbo.tblFamilyInfo ADD fldWebAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldTel1LabelCustom') ALTER TABLE dbo.tblFamilyInfo ADD fldTel1LabelCustom nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldTel1Type') ALTER TABLE dbo.tblFamilyInfo ADD fldTel1Type nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldTel2LabelCustom') ALTER TABLE dbo.tblFamilyInfo ADD fldTel2LabelCustom nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldTel2Type') ALTER TABLE dbo.tblFamilyInfo ADD fldTel2Type nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldTel3LabelCustom') ALTER TABLE dbo.tblFamilyInfo ADD fldTel3LabelCustom nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldTel3Type') ALTER TABLE dbo.tblFamilyInfo ADD fldTel3Type nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldContactImage') ALTER TABLE dbo.tblFamilyInfo ADD fldContactImage varbinary(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldContactImageUniqueID') ALTER TABLE dbo.tblFamilyInfo ADD fldContactImageUniqueID nvarchar(255) NULL;
IF OBJECT_ID('dbo.ContactGroupContact') IS NULL CREATE TABLE dbo.ContactGroupContact (ContactGroupContactID int IDENTITY(1,1) NOT NULL PRIMARY KEY, ContactGroupID int NOT NULL, ContactID int NOT NULL, ContactTypeID int NOT NULL DEFAULT 1);

-- Calls, to-dos and project assignments as the task sync writes them into Exchange tasks and reads them back.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldRemind') ALTER TABLE dbo.tblCalls ADD fldRemind datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldReturnedYourCall') ALTER TABLE dbo.tblCalls ADD fldReturnedYourCall bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCameToSeeYou') ALTER TABLE dbo.tblCalls ADD fldCameToSeeYou bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldWantsToSeeYou') ALTER TABLE dbo.tblCalls ADD fldWantsToSeeYou bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldWillCallAgain') ALTER TABLE dbo.tblCalls ADD fldWillCallAgain bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldPleaseCall') ALTER TABLE dbo.tblCalls ADD fldPleaseCall bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldTelephoned') ALTER TABLE dbo.tblCalls ADD fldTelephoned bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldOutGoing') ALTER TABLE dbo.tblCalls ADD fldOutGoing bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldRemind') ALTER TABLE dbo.tblToDos ADD fldRemind datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldUniqueID') ALTER TABLE dbo.tblToDos ADD fldUniqueID nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusLocationID') ALTER TABLE dbo.tblProjectStatus ADD fldStatusLocationID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusBeginDate') ALTER TABLE dbo.tblProjectStatus ADD fldStatusBeginDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusDueDate') ALTER TABLE dbo.tblProjectStatus ADD fldStatusDueDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusCompleted') ALTER TABLE dbo.tblProjectStatus ADD fldStatusCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusCompletedDate') ALTER TABLE dbo.tblProjectStatus ADD fldStatusCompletedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusNote') ALTER TABLE dbo.tblProjectStatus ADD fldStatusNote nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldPopup') ALTER TABLE dbo.tblProjectStatus ADD fldPopup bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldPriority') ALTER TABLE dbo.tblProjectStatus ADD fldPriority int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldReminder') ALTER TABLE dbo.tblProjectStatus ADD fldReminder datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldTimeActual') ALTER TABLE dbo.tblProjectStatus ADD fldTimeActual float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldTimeEstimate') ALTER TABLE dbo.tblProjectStatus ADD fldTimeEstimate float NULL;
-- One checklist table for the project checklists (047) and the call/to-do checklists (051).
IF OBJECT_ID('dbo.tblChecklist') IS NULL CREATE TABLE dbo.tblChecklist (fldChecklistID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProjectID int NOT NULL DEFAULT 0, fldStatusID int NULL, fldItem nvarchar(255) NULL, fldDone bit NOT NULL DEFAULT 0, fldMissingInfo bit NOT NULL DEFAULT 0, fldSourceType nvarchar(20) NOT NULL DEFAULT '', fldSourceID int NOT NULL DEFAULT 0, fldDescription nvarchar(255) NULL, fldCompleted bit NOT NULL DEFAULT 0);

-- Appointments and repeats as the calendar sync compares them with Exchange's.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldPriority') ALTER TABLE dbo.tblSchedule ADD fldPriority int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleConfirmed') ALTER TABLE dbo.tblSchedule ADD fldScheduleConfirmed bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleDurationHr') ALTER TABLE dbo.tblSchedule ADD fldScheduleDurationHr int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleDurationMin') ALTER TABLE dbo.tblSchedule ADD fldScheduleDurationMin int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldMaker') ALTER TABLE dbo.tblSchedule ADD fldMaker int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldCreatedTime') ALTER TABLE dbo.tblSchedule ADD fldCreatedTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldLocationName') ALTER TABLE dbo.tblSchedule ADD fldLocationName nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldReminderMinutes') ALTER TABLE dbo.tblSchedule ADD fldReminderMinutes int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldReminderDateTime') ALTER TABLE dbo.tblSchedule ADD fldReminderDateTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblScheduleRepeat') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblScheduleRepeat ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblScheduleRepeat') AND name = 'fldCreatedStaffID') ALTER TABLE dbo.tblScheduleRepeat ADD fldCreatedStaffID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblScheduleRepeat') AND name = 'fldDisplayAs') ALTER TABLE dbo.tblScheduleRepeat ADD fldDisplayAs nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblScheduleRepeat') AND name = 'fldLocationID') ALTER TABLE dbo.tblScheduleRepeat ADD fldLocationID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblScheduleRepeat') AND name = 'fldScheduleEmployeeID') ALTER TABLE dbo.tblScheduleRepeat ADD fldScheduleEmployeeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblScheduleRepeat') AND name = 'fldScheduleTypeID') ALTER TABLE dbo.tblScheduleRepeat ADD fldScheduleTypeID int NULL;

-- What the task sync's own queries of calls and to-dos read (OMXUtility's SQL): their projects, event types and times.
IF OBJECT_ID('dbo.tblProjectDescriptions') IS NULL CREATE TABLE dbo.tblProjectDescriptions (fldProjectID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProjectContactID int NOT NULL, ProjectDesc nvarchar(200) NULL, fldProjectDescription nvarchar(100) NULL, fldProjectAlias nvarchar(100) NULL, fldProjectYear int NULL, fldProjectCompleted bit NULL);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallProjectID') ALTER TABLE dbo.tblCalls ADD fldCallProjectID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallTime') ALTER TABLE dbo.tblCalls ADD fldCallTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoProjectID') ALTER TABLE dbo.tblToDos ADD fldToDoProjectID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoTime') ALTER TABLE dbo.tblToDos ADD fldToDoTime datetime NULL;
