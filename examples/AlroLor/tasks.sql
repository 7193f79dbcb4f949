-- Tasks and a shared appointment for the AlroLor module (051), loaded after sample.sql: as the desktop program makes
-- them, a call (tomorrow 14:30, reminder at 14:00) and a to-do (the day after, 09:15, reminder at 09:00) of a new
-- contact, with phone, project and event type, for jdoe@example.com; a second employee (rroe@example.com, calendar
-- sync on) who shares an appointment with her (the day after tomorrow, 11:00 to 12:00, in the "Board room"); a step
-- "Review return" of a project of the contact, assigned to her from tomorrow to four days on; and her task settings
-- turned on for calls, to-dos and the steps of that description.
DECLARE @jane int = (SELECT fldEmployeeID FROM dbo.tblEmployees WHERE fldExchangeUserLogin = N'jdoe@example.com');
DECLARE @d datetime = CAST(CAST(GETDATE() AS date) AS datetime);
DECLARE @sync nvarchar(300) = N'<SyncEnabled>True</SyncEnabled><Add>True</Add><Update>True</Update><Delete>True</Delete><SyncFrom>2000-01-01T00:00:00</SyncFrom>';
INSERT INTO dbo.tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldCurrentEmployee, fldExchangeUserLogin, fldExchangeUserPassword, fldExchangeServerURL, fldExchangeCalendarSettings) SELECT 0, N'Rick', N'Roe', 1, N'rroe@example.com', N'secret', fldExchangeServerURL, N'<Settings>' + @sync + N'<Folder>calendar</Folder></Settings>' FROM dbo.tblEmployees WHERE fldEmployeeID = @jane;
DECLARE @rick int = SCOPE_IDENTITY();
INSERT INTO dbo.tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs) VALUES (0, 1, N'Eli', N'Elm', N'Elm Dental', N'Elm Dental');
DECLARE @c int = SCOPE_IDENTITY();
INSERT INTO dbo.tblProjectDescriptions (fldProjectContactID, ProjectDesc) VALUES (@c, N'2024 Form 1040');
DECLARE @p int = SCOPE_IDENTITY();
INSERT INTO dbo.valTblScheduleColor (fldScheduleColorDescription) VALUES (N'Phone call');
DECLARE @t int = SCOPE_IDENTITY();
INSERT INTO dbo.tblCalls (fldContactID, fldCallDate, fldCallTime, fldSubject, fldFor, fldCompleted, fldTaskList, fldPhoneNumber, fldCallProjectID, fldEventTypeID, fldCallPopup, fldCallReminderUnit, fldCallReminderValue, fldRemind)
    VALUES (@c, DATEADD(day, 1, @d), CAST('1899-12-30 14:30' AS datetime), N'Extension request', @jane, 0, 1, N'555-0142', @p, @t, 1, 1, 30, DATEADD(minute, 2280, @d));
INSERT INTO dbo.tblToDos (fldToDoContactID, fldToDoEmployeeID, fldToDoDate, fldToDoTime, fldToDoSubject, fldToDoReminderOn, fldPhoneNumber, fldToDoProjectID, fldEventTypeID, fldRemind)
    VALUES (@c, @jane, DATEADD(day, 2, @d), CAST('1899-12-30 09:15' AS datetime), N'Send the organizer', 1, N'555-0142', @p, @t, DATEADD(minute, 3420, @d));
INSERT INTO dbo.valTblLocations (fldLocationDesc) VALUES (N'Board room');
DECLARE @l int = SCOPE_IDENTITY();
DECLARE @g int = (SELECT ISNULL(MAX(fldScheduleMultipleID), 0) + 1 FROM dbo.tblScheduleMultipleStaff);
INSERT INTO dbo.tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, fldScheduleAllDay, fldScheduleReminderOn, fldSchedulePopup, fldModifiedDate, fldScheduleMultipleID, fldLocation)
    VALUES (@c, @jane, DATEADD(hour, 59, @d), DATEADD(hour, 60, @d), N'Year-end planning', 0, 0, 0, GETDATE(), @g, @l);
INSERT INTO dbo.tblScheduleMultipleStaff (fldScheduleMultipleID, fldStaffID) VALUES (@g, @jane);
INSERT INTO dbo.tblScheduleMultipleStaff (fldScheduleMultipleID, fldStaffID) VALUES (@g, @rick);
INSERT INTO dbo.valTblProjectStatus (fldProjectStatusDesc) VALUES (N'Review return');
DECLARE @s int = SCOPE_IDENTITY();
INSERT INTO dbo.tblProject (fldProjectContactID) VALUES (@c);
DECLARE @j int = SCOPE_IDENTITY();
INSERT INTO dbo.tblProjectStatus (fldProjectID, fldEmployeeID, fldStatusDescriptionID, fldStatusEmployeeID, fldStatusBeginDate, fldStatusDueDate, fldStatusNote, fldCreatedDate, ModifiedDate)
    VALUES (@j, @jane, @s, @jane, DATEADD(day, 1, @d), DATEADD(day, 4, @d), N'Check the K-1s', GETDATE(), GETDATE());
UPDATE dbo.tblEmployees SET fldExchangeTaskSettings = N'<Settings>' + @sync + N'<Folder>tasks</Folder><Calls>True</Calls><ToDos>True</ToDos><Assignments>True</Assignments><ProjectAssignments>' + CAST(@s AS nvarchar(10)) + N'</ProjectAssignments></Settings>' WHERE fldEmployeeID = @jane;
