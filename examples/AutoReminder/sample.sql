-- Sample for the AutoReminder service (039 with 002), loaded after LinqLayer/Schema/*.sql: an event type whose reminder
-- interval sends the first e-mail and the text 1 Day(s) before, a contact with an e-mail address and a mobile number,
-- and that contact's appointment one day and one minute after the moment this file is loaded. Each load moves the
-- appointment so, and the service started right after the load sends its reminders in its first run (or, when a quarter
-- hour begins in that minute, in the next one); what was already sent for it stays in tblEmailLog.
IF NOT EXISTS (SELECT * FROM dbo.valTblScheduleColor WHERE fldScheduleColorDescription = 'Reminder sample')
    INSERT INTO dbo.valTblScheduleColor (fldScheduleColorDescription) VALUES ('Reminder sample');

IF NOT EXISTS (SELECT * FROM dbo.tblAutoReminderIntervals i INNER JOIN dbo.valTblScheduleColor e ON e.fldScheduleColorID = i.fldEventTypeID
               WHERE i.fldCompanyID = 0 AND e.fldScheduleColorDescription = 'Reminder sample')
    INSERT INTO dbo.tblAutoReminderIntervals (fldCompanyID, fldEventTypeID, fldFirstEnabled, fldFirstAmount, fldFirstIntervalType,
        fldSecondEnabled, fldThirdEnabled, fldTextEnabled, fldTextAmount, fldTextIntervalType)
    SELECT 0, fldScheduleColorID, 1, 1, 'Day(s)', 0, 0, 1, 1, 'Day(s)' FROM dbo.valTblScheduleColor WHERE fldScheduleColorDescription = 'Reminder sample';

IF NOT EXISTS (SELECT * FROM dbo.tblContacts WHERE fldCompanyID = 0 AND fldCompanyName = 'Reed, Robin')
    INSERT INTO dbo.tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldEmailAddress, fldMobilePhone)
    VALUES (0, 1, 'Robin', 'Reed', 'Reed, Robin', 'robin@client.example', '555-0142');

IF NOT EXISTS (SELECT * FROM dbo.tblSchedule s INNER JOIN dbo.tblContacts c ON c.fldContactID = s.fldScheduleContactID
               WHERE c.fldCompanyName = 'Reed, Robin' AND s.fldDisplayAs = 'Annual review')
    INSERT INTO dbo.tblSchedule (fldScheduleContactID, fldScheduleTypeID, fldDisplayAs)
    SELECT c.fldContactID, e.fldScheduleColorID, 'Annual review' FROM dbo.tblContacts c, dbo.valTblScheduleColor e
    WHERE c.fldCompanyID = 0 AND c.fldCompanyName = 'Reed, Robin' AND e.fldScheduleColorDescription = 'Reminder sample';

UPDATE dbo.tblSchedule SET fldScheduleBegin = DATEADD(minute, 1, DATEADD(day, 1, GETDATE())), fldScheduleEnd = DATEADD(minute, 61, DATEADD(day, 1, GETDATE()))
WHERE fldDisplayAs = 'Annual review'
  AND fldScheduleContactID IN (SELECT fldContactID FROM dbo.tblContacts WHERE fldCompanyID = 0 AND fldCompanyName = 'Reed, Robin');
