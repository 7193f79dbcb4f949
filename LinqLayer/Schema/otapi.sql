-- 048 OTAPI.Module (the mobile app's API): the tables and columns it reads and writes, loaded after PelriNorPro.sql.
-- Every table and column is guarded, as other files may add it too (with the same definition).
-- valTblStates, valTblCountries, valTblProjectDescriptions and valTblProjectStatus come from reports.sql/profile.sql.

-- Contacts: the mobile app's key (external identifier: a new GUID on every row, rows already there too), title, type, address, phones and dates; their picture and links.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldExternalIdentifier') ALTER TABLE dbo.tblContacts ADD fldExternalIdentifier uniqueidentifier NULL DEFAULT (newid()) WITH VALUES;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldTitle') ALTER TABLE dbo.tblContacts ADD fldTitle nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldContactTypeID') ALTER TABLE dbo.tblContacts ADD fldContactTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAddressLine1') ALTER TABLE dbo.tblContacts ADD fldAddressLine1 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAddressLine2') ALTER TABLE dbo.tblContacts ADD fldAddressLine2 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldAddressLine3') ALTER TABLE dbo.tblContacts ADD fldAddressLine3 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCity') ALTER TABLE dbo.tblContacts ADD fldCity nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldZipCode') ALTER TABLE dbo.tblContacts ADD fldZipCode nvarchar(20) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCountry') ALTER TABLE dbo.tblContacts ADD fldCountry nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldMainPhone') ALTER TABLE dbo.tblContacts ADD fldMainPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldWorkExtension') ALTER TABLE dbo.tblContacts ADD fldWorkExtension nvarchar(10) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblContacts ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblContacts') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblContacts ADD fldModifiedDate datetime NULL;
IF OBJECT_ID('dbo.ContactInformation') IS NULL CREATE TABLE dbo.ContactInformation (ContactID int NOT NULL PRIMARY KEY, PortalUserID int NULL, SensitiveInfo nvarchar(max) NULL);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ContactInformation') AND name = 'ContactImage') ALTER TABLE dbo.ContactInformation ADD ContactImage varbinary(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ContactInformation') AND name = 'TwitterPageLink') ALTER TABLE dbo.ContactInformation ADD TwitterPageLink nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ContactInformation') AND name = 'LinkedInPageLink') ALTER TABLE dbo.ContactInformation ADD LinkedInPageLink nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.ContactInformation') AND name = 'FacebookPageLink') ALTER TABLE dbo.ContactInformation ADD FacebookPageLink nvarchar(255) NULL;

-- Alternate contacts and dependants: the mobile app's key as contacts get theirs (a new GUID on every row, rows already there too).
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldExternalIdentifier') ALTER TABLE dbo.tblAltContacts ADD fldExternalIdentifier uniqueidentifier NULL;
IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'tblAltContacts' AND COLUMN_NAME = 'fldExternalIdentifier' AND COLUMN_DEFAULT IS NOT NULL) ALTER TABLE dbo.tblAltContacts ADD CONSTRAINT DF_tblAltContacts_fldExternalIdentifier DEFAULT (newid()) FOR fldExternalIdentifier;
UPDATE dbo.tblAltContacts SET fldExternalIdentifier = newid() WHERE fldExternalIdentifier IS NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldTitle') ALTER TABLE dbo.tblAltContacts ADD fldTitle nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldEmailAddress') ALTER TABLE dbo.tblAltContacts ADD fldEmailAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldWorkPhone') ALTER TABLE dbo.tblAltContacts ADD fldWorkPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldWorkExt') ALTER TABLE dbo.tblAltContacts ADD fldWorkExt nvarchar(10) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldHomePhone') ALTER TABLE dbo.tblAltContacts ADD fldHomePhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldMobile') ALTER TABLE dbo.tblAltContacts ADD fldMobile nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldAddressLine1') ALTER TABLE dbo.tblAltContacts ADD fldAddressLine1 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldAddressLine2') ALTER TABLE dbo.tblAltContacts ADD fldAddressLine2 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldAddressLine3') ALTER TABLE dbo.tblAltContacts ADD fldAddressLine3 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldCity') ALTER TABLE dbo.tblAltContacts ADD fldCity nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldStateID') ALTER TABLE dbo.tblAltContacts ADD fldStateID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldZip') ALTER TABLE dbo.tblAltContacts ADD fldZip nvarchar(20) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldCountry') ALTER TABLE dbo.tblAltContacts ADD fldCountry nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'CreatedDate') ALTER TABLE dbo.tblAltContacts ADD CreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblAltContacts') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblAltContacts ADD fldModifiedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldExternalIdentifier') ALTER TABLE dbo.tblFamilyInfo ADD fldExternalIdentifier uniqueidentifier NULL;
IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'tblFamilyInfo' AND COLUMN_NAME = 'fldExternalIdentifier' AND COLUMN_DEFAULT IS NOT NULL) ALTER TABLE dbo.tblFamilyInfo ADD CONSTRAINT DF_tblFamilyInfo_fldExternalIdentifier DEFAULT (newid()) FOR fldExternalIdentifier;
UPDATE dbo.tblFamilyInfo SET fldExternalIdentifier = newid() WHERE fldExternalIdentifier IS NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldEmail') ALTER TABLE dbo.tblFamilyInfo ADD fldEmail nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldHomePhone') ALTER TABLE dbo.tblFamilyInfo ADD fldHomePhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldWorkPhone') ALTER TABLE dbo.tblFamilyInfo ADD fldWorkPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldMobileNumber') ALTER TABLE dbo.tblFamilyInfo ADD fldMobileNumber nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldFamilyAddressLine1') ALTER TABLE dbo.tblFamilyInfo ADD fldFamilyAddressLine1 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldFamilyAddressLine2') ALTER TABLE dbo.tblFamilyInfo ADD fldFamilyAddressLine2 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldAddressLine3') ALTER TABLE dbo.tblFamilyInfo ADD fldAddressLine3 nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldFamilyCity') ALTER TABLE dbo.tblFamilyInfo ADD fldFamilyCity nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldFamilyState') ALTER TABLE dbo.tblFamilyInfo ADD fldFamilyState int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldFamilyZipCode') ALTER TABLE dbo.tblFamilyInfo ADD fldFamilyZipCode nvarchar(20) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldCountry') ALTER TABLE dbo.tblFamilyInfo ADD fldCountry nvarchar(50) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'CreatedDate') ALTER TABLE dbo.tblFamilyInfo ADD CreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblFamilyInfo') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblFamilyInfo ADD fldModifiedDate datetime NULL;

-- Staff: the mobile login (fldMobileEnabled, fldPassword as the programs keep it, the key of the current login) and defaults.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldMiddleInitial') ALTER TABLE dbo.tblEmployees ADD fldMiddleInitial nvarchar(5) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldEmailAddress') ALTER TABLE dbo.tblEmployees ADD fldEmailAddress nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldHomePhone') ALTER TABLE dbo.tblEmployees ADD fldHomePhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldMobilePhone') ALTER TABLE dbo.tblEmployees ADD fldMobilePhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldWorkPhone') ALTER TABLE dbo.tblEmployees ADD fldWorkPhone nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldCurrentEmployee') ALTER TABLE dbo.tblEmployees ADD fldCurrentEmployee bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldMobileEnabled') ALTER TABLE dbo.tblEmployees ADD fldMobileEnabled bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldPassword') ALTER TABLE dbo.tblEmployees ADD fldPassword nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldTokenKey') ALTER TABLE dbo.tblEmployees ADD fldTokenKey uniqueidentifier NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldEmployeeWCDefaultID') ALTER TABLE dbo.tblEmployees ADD fldEmployeeWCDefaultID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldDefaultToDoWorkCodeID') ALTER TABLE dbo.tblEmployees ADD fldDefaultToDoWorkCodeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldDefaultCallWorkCodeID') ALTER TABLE dbo.tblEmployees ADD fldDefaultCallWorkCodeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldDefaultApptWorkCodeID') ALTER TABLE dbo.tblEmployees ADD fldDefaultApptWorkCodeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblEmployees ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblEmployees') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblEmployees ADD fldModifiedDate datetime NULL;

-- Calls, notes, to-dos, appointments and time cards as the mobile app reads and writes them.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldFor') ALTER TABLE dbo.tblCalls ADD fldFor int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldPhoneNumber') ALTER TABLE dbo.tblCalls ADD fldPhoneNumber nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldEventTypeID') ALTER TABLE dbo.tblCalls ADD fldEventTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldNotes') ALTER TABLE dbo.tblCalls ADD fldNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallResults') ALTER TABLE dbo.tblCalls ADD fldCallResults nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldTaskList') ALTER TABLE dbo.tblCalls ADD fldTaskList bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallActivityValue') ALTER TABLE dbo.tblCalls ADD fldCallActivityValue int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallActivityUnit') ALTER TABLE dbo.tblCalls ADD fldCallActivityUnit int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallPopup') ALTER TABLE dbo.tblCalls ADD fldCallPopup bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallReminderValue') ALTER TABLE dbo.tblCalls ADD fldCallReminderValue int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallReminderUnit') ALTER TABLE dbo.tblCalls ADD fldCallReminderUnit int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldBudgetHours') ALTER TABLE dbo.tblCalls ADD fldBudgetHours float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldActualHours') ALTER TABLE dbo.tblCalls ADD fldActualHours float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldPriority') ALTER TABLE dbo.tblCalls ADD fldPriority int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCompleted') ALTER TABLE dbo.tblCalls ADD fldCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCallDateCompleted') ALTER TABLE dbo.tblCalls ADD fldCallDateCompleted datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblCalls ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCalls') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblCalls ADD fldModifiedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'fldEmployeeID') ALTER TABLE dbo.tblNotes ADD fldEmployeeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'EventTypeID') ALTER TABLE dbo.tblNotes ADD EventTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'fldNoteMemo') ALTER TABLE dbo.tblNotes ADD fldNoteMemo nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'ReminderOn') ALTER TABLE dbo.tblNotes ADD ReminderOn bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'ActivityValue') ALTER TABLE dbo.tblNotes ADD ActivityValue int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'ActivityUnit') ALTER TABLE dbo.tblNotes ADD ActivityUnit int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'ActivityListEmployeeID') ALTER TABLE dbo.tblNotes ADD ActivityListEmployeeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'Completed') ALTER TABLE dbo.tblNotes ADD Completed bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'CompletedDate') ALTER TABLE dbo.tblNotes ADD CompletedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblNotes ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblNotes') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblNotes ADD fldModifiedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoDate') ALTER TABLE dbo.tblToDos ADD fldToDoDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldPhoneNumber') ALTER TABLE dbo.tblToDos ADD fldPhoneNumber nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldEventTypeID') ALTER TABLE dbo.tblToDos ADD fldEventTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoNotes') ALTER TABLE dbo.tblToDos ADD fldToDoNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoResults') ALTER TABLE dbo.tblToDos ADD fldToDoResults nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoReminderOn') ALTER TABLE dbo.tblToDos ADD fldToDoReminderOn bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldActivityValue') ALTER TABLE dbo.tblToDos ADD fldActivityValue int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldActivityUnit') ALTER TABLE dbo.tblToDos ADD fldActivityUnit int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldBudgetHours') ALTER TABLE dbo.tblToDos ADD fldBudgetHours float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldActualHours') ALTER TABLE dbo.tblToDos ADD fldActualHours float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoPriority') ALTER TABLE dbo.tblToDos ADD fldToDoPriority int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoCompleted') ALTER TABLE dbo.tblToDos ADD fldToDoCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldToDoDateCompleted') ALTER TABLE dbo.tblToDos ADD fldToDoDateCompleted datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblToDos ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblToDos') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblToDos ADD fldModifiedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldWorkCodeID') ALTER TABLE dbo.tblSchedule ADD fldWorkCodeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldSchedulePhoneNumber') ALTER TABLE dbo.tblSchedule ADD fldSchedulePhoneNumber nvarchar(30) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleTypeID') ALTER TABLE dbo.tblSchedule ADD fldScheduleTypeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldDisplayAs') ALTER TABLE dbo.tblSchedule ADD fldDisplayAs nvarchar(255) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleNotes') ALTER TABLE dbo.tblSchedule ADD fldScheduleNotes nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldLocation') ALTER TABLE dbo.tblSchedule ADD fldLocation int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleAllDay') ALTER TABLE dbo.tblSchedule ADD fldScheduleAllDay bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleReminderOn') ALTER TABLE dbo.tblSchedule ADD fldScheduleReminderOn bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleReminderValue') ALTER TABLE dbo.tblSchedule ADD fldScheduleReminderValue int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleReminderUnit') ALTER TABLE dbo.tblSchedule ADD fldScheduleReminderUnit int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldSchedulePopup') ALTER TABLE dbo.tblSchedule ADD fldSchedulePopup bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldSchedulePopupValue') ALTER TABLE dbo.tblSchedule ADD fldSchedulePopupValue int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldSchedulePopupUnit') ALTER TABLE dbo.tblSchedule ADD fldSchedulePopupUnit int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleCompleted') ALTER TABLE dbo.tblSchedule ADD fldScheduleCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleCompletedStaffID') ALTER TABLE dbo.tblSchedule ADD fldScheduleCompletedStaffID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleCompletedDate') ALTER TABLE dbo.tblSchedule ADD fldScheduleCompletedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldScheduleCancelled') ALTER TABLE dbo.tblSchedule ADD fldScheduleCancelled bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldCancelledby') ALTER TABLE dbo.tblSchedule ADD fldCancelledby int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldCancelledDate') ALTER TABLE dbo.tblSchedule ADD fldCancelledDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblSchedule ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblSchedule') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblSchedule ADD fldModifiedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardWorkCodeID') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardWorkCodeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardProjectID') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardProjectID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldProjectStatusID') ALTER TABLE dbo.tblTimeCard ADD fldProjectStatusID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardStartTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardStartTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardEndTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardEndTime datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardTotalTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardTotalTime float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBillableTime') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBillableTime float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBillableRate') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBillableRate money NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardBillable') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardBillable bit NOT NULL DEFAULT 1;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldTimeCardInvoiced') ALTER TABLE dbo.tblTimeCard ADD fldTimeCardInvoiced bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblTimeCard ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblTimeCard') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblTimeCard ADD fldModifiedDate datetime NULL;

-- Projects and their assignments (tblProjectStatus), tied through tblProjectStatusRelations; work codes; the activity list.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectCompleted') ALTER TABLE dbo.tblProject ADD fldProjectCompleted bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldProjectCompleteDate') ALTER TABLE dbo.tblProject ADD fldProjectCompleteDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblProject ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProject') AND name = 'fldModifiedDate') ALTER TABLE dbo.tblProject ADD fldModifiedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldStatusDescriptionID') ALTER TABLE dbo.tblProjectStatus ADD fldStatusDescriptionID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'fldCreatedDate') ALTER TABLE dbo.tblProjectStatus ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblProjectStatus') AND name = 'ModifiedDate') ALTER TABLE dbo.tblProjectStatus ADD ModifiedDate datetime NULL;
IF OBJECT_ID('dbo.tblProjectStatusRelations') IS NULL CREATE TABLE dbo.tblProjectStatusRelations (fldProjectStatusRelationID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProjectStatusID int NOT NULL, fldProjectID int NOT NULL);
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldWorkCodeLongDescription') ALTER TABLE dbo.valTblWorkCodes ADD fldWorkCodeLongDescription nvarchar(max) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldWorkCodeNumeric') ALTER TABLE dbo.valTblWorkCodes ADD fldWorkCodeNumeric nvarchar(20) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldCreatedDate') ALTER TABLE dbo.valTblWorkCodes ADD fldCreatedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.valTblWorkCodes') AND name = 'fldModifiedDate') ALTER TABLE dbo.valTblWorkCodes ADD fldModifiedDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCurrentEvent') AND name = 'fldContactID') ALTER TABLE dbo.tblCurrentEvent ADD fldContactID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCurrentEvent') AND name = 'fldEmployeeID') ALTER TABLE dbo.tblCurrentEvent ADD fldEmployeeID int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCurrentEvent') AND name = 'fldActivityListDate') ALTER TABLE dbo.tblCurrentEvent ADD fldActivityListDate datetime NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCurrentEvent') AND name = 'fldPriority') ALTER TABLE dbo.tblCurrentEvent ADD fldPriority int NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCurrentEvent') AND name = 'fldBudgetHours') ALTER TABLE dbo.tblCurrentEvent ADD fldBudgetHours float NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblCurrentEvent') AND name = 'fldCompleted') ALTER TABLE dbo.tblCurrentEvent ADD fldCompleted bit NOT NULL DEFAULT 0;

-- Company: time card rules, and the APX payment service's address (Pay Now).
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo') AND name = 'fldProjectRequire') ALTER TABLE dbo.tblMyCompanyInfo ADD fldProjectRequire bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'RequireProjectOnlyIfExists') ALTER TABLE dbo.tblMyCompanyInfo2 ADD RequireProjectOnlyIfExists bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'AutoPopulateProjects') ALTER TABLE dbo.tblMyCompanyInfo2 ADD AutoPopulateProjects bit NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'RoundActualTime') ALTER TABLE dbo.tblMyCompanyInfo2 ADD RoundActualTime int NOT NULL DEFAULT 0;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblMyCompanyInfo2') AND name = 'fldAPXURL') ALTER TABLE dbo.tblMyCompanyInfo2 ADD fldAPXURL nvarchar(255) NULL;

-- Invoices: the token of the invoice's Pay Now link on APX.
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldAPXPayNowToken') ALTER TABLE dbo.tblInvoice ADD fldAPXPayNowToken nvarchar(100) NULL;
IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('dbo.tblInvoice') AND name = 'fldAPXPayNowIsPaid') ALTER TABLE dbo.tblInvoice ADD fldAPXPayNowIsPaid bit NOT NULL DEFAULT 0;

-- The sample company reaches APX at the stand-in web services (stubs/WebServices, port 8095).
UPDATE dbo.tblMyCompanyInfo2 SET fldAPXURL = 'http://127.0.0.1:8095/apx/' WHERE fldCompanyID = 0 AND fldAPXURL IS NULL;
