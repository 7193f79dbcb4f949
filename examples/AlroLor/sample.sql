-- Sample for the AlroLor module (051), loaded after LinqLayer/Schema/*.sql and the module set-up: a contact and a
-- weekly series of the newest employee (10:00 to 11:00, one, two and three weeks from the day of the load), as the
-- desktop program makes them.
DECLARE @e int = (SELECT MAX(fldEmployeeID) FROM dbo.tblEmployees);
INSERT INTO dbo.tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs) VALUES (0, 1, N'Otto', N'Tracker', N'Acme Corp', N'Acme Corp');
DECLARE @k int = SCOPE_IDENTITY();
INSERT INTO dbo.tblScheduleRepeat (fldScheduleContactID, fldDisplayAs) VALUES (@k, N'Weekly review');
DECLARE @r int = SCOPE_IDENTITY();
DECLARE @d datetime = CAST(CAST(GETDATE() AS date) AS datetime);
INSERT INTO dbo.tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, fldScheduleAllDay, fldScheduleReminderOn, fldSchedulePopup, fldScheduleRepeatID, fldModifiedDate) VALUES (@k, @e, DATEADD(hour, 178, @d), DATEADD(hour, 179, @d), N'Weekly review', 0, 0, 0, @r, GETDATE());
INSERT INTO dbo.tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, fldScheduleAllDay, fldScheduleReminderOn, fldSchedulePopup, fldScheduleRepeatID, fldModifiedDate) VALUES (@k, @e, DATEADD(hour, 346, @d), DATEADD(hour, 347, @d), N'Weekly review', 0, 0, 0, @r, GETDATE());
INSERT INTO dbo.tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, fldScheduleAllDay, fldScheduleReminderOn, fldSchedulePopup, fldScheduleRepeatID, fldModifiedDate) VALUES (@k, @e, DATEADD(hour, 514, @d), DATEADD(hour, 515, @d), N'Weekly review', 0, 0, 0, @r, GETDATE());
