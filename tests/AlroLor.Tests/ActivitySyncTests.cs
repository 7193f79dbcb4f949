using System;
using System.Linq;
using AlroLor.Module.Jobs;
using Microsoft.Exchange.WebServices.Data;
using Ninject;
using Xunit;

/// <summary>Calls, project steps and multi-staff appointments as the task and calendar sync jobs carry them.</summary>
[Collection("AlroLor")]
public class ActivitySyncTests
{
    private const string Sync = "<SyncEnabled>True</SyncEnabled><Add>True</Add><Update>True</Update><Delete>True</Delete><SyncFrom>2000-01-01T00:00:00</SyncFrom>";
    private readonly AlroLorService service;
    private readonly IKernel kernel;

    public ActivitySyncTests(AlroLorService service)
    {
        this.service = service;
        kernel = service.NewKernel();
    }

    private AlroLor.Module.EVSATIXStartUpModule Start()
    {
        var module = kernel.Get<AlroLor.Module.EVSATIXStartUpModule>();
        module.Initialize();
        return module;
    }

    private int Insert(string sql, params (string, object)[] parameters) => (int)service.Scalar(sql + "; SELECT CAST(SCOPE_IDENTITY() AS int)", parameters);

    private static T Find<T>(ExchangeService mailbox, WellKnownFolderName folder, string link) where T : Item =>
        mailbox.FindItems(folder, new ItemView(1000)).OfType<T>().FirstOrDefault(i => i.ExtendedProperties.Any(p => (p.Value as string) == link));

    [Fact]
    public void CallTaskNamesItsContactPhoneProjectAndTypeAtItsTimes()
    {
        int employee = service.AddEmployee(out var login, taskSettings: $"<Settings>{Sync}<Folder>tasks</Folder><Calls>True</Calls></Settings>");
        int contact = Insert("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Call Client Co', 'Call Client Co')");
        int project = Insert("INSERT INTO tblProjectDescriptions (fldProjectContactID, ProjectDesc) VALUES (@c, '2024 Form 1040')", ("@c", contact));
        int type = Insert("INSERT INTO valTblScheduleColor (fldScheduleColorDescription) VALUES ('Phone meeting')");
        var at = DateTime.Today.AddDays(1).AddHours(14.5);
        int call = Insert(@"INSERT INTO tblCalls (fldContactID, fldCallDate, fldCallTime, fldSubject, fldFor, fldCompleted, fldTaskList, fldPhoneNumber, fldCallProjectID, fldEventTypeID, fldCallPopup, fldCallReminderUnit, fldCallReminderValue, fldRemind)
            VALUES (@c, @date, @time, 'Extension', @e, 0, 1, '555-0142', @p, @t, 1, 1, 30, @remind)", ("@c", contact), ("@date", at.Date), ("@time", new DateTime(1899, 12, 30).Add(at.TimeOfDay)),
            ("@e", employee), ("@p", project), ("@t", type), ("@remind", at.AddMinutes(-30)));

        var mailbox = service.Mailbox(login);
        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => Find<Task>(mailbox, WellKnownFolderName.Tasks, "OTCall-" + call) != null, "the call in Exchange");
            var task = Find<Task>(mailbox, WellKnownFolderName.Tasks, "OTCall-" + call);
            Assert.Equal((at, at), (task.StartDate.Value, task.DueDate.Value));
            // The map sets a task's reminder 10 minutes before the call's reminder time (here 14:00).
            Assert.Equal((true, at.AddMinutes(-40)), (task.IsReminderSet, task.ReminderDueBy));
            foreach (var line in new[] { "Contact: Call Client Co", "Phone: 555-0142", "Project: 2024 Form 1040", "Type: Phone meeting" })
                Assert.Contains(line, task.Body.Text);
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void RemindersGoWithTheItemsWhateverTheirUnit()
    {
        int step = Insert("INSERT INTO valTblProjectStatus (fldProjectStatusDesc) VALUES ('Sign engagement')");
        int employee = service.AddEmployee(out var login, taskSettings: $"<Settings>{Sync}<Folder>tasks</Folder><Calls>True</Calls><ToDos>True</ToDos><Assignments>True</Assignments><ProjectAssignments>{step}</ProjectAssignments></Settings>");
        int contact = Insert("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Reminder Client', 'Reminder Client')");
        var at = DateTime.Today.AddDays(2).AddHours(9).AddMinutes(5);
        string calls = @"INSERT INTO tblCalls (fldContactID, fldCallDate, fldCallTime, fldSubject, fldFor, fldCompleted, fldTaskList, fldCallPopup, fldCallReminderUnit, fldCallReminderValue, fldRemind)
            VALUES (@c, @date, @time, @subject, @e, 0, 1, @popup, @unit, @value, @remind)";
        // A call without reminder, and one reminded an hour before (unit 2, hours).
        int quiet = Insert(calls, ("@c", contact), ("@date", at.Date), ("@time", new DateTime(1899, 12, 30).Add(at.TimeOfDay)), ("@subject", "Hat order"), ("@e", employee), ("@popup", 0), ("@unit", null), ("@value", null), ("@remind", null));
        int hour = Insert(calls, ("@c", contact), ("@date", at.Date), ("@time", new DateTime(1899, 12, 30).Add(at.TimeOfDay)), ("@subject", "Fee question"), ("@e", employee), ("@popup", 1), ("@unit", 2), ("@value", 1), ("@remind", at.AddHours(-1)));
        // A to-do reminded a day before, and a step without reminder.
        int todo = Insert(@"INSERT INTO tblToDos (fldToDoContactID, fldToDoEmployeeID, fldToDoDate, fldToDoTime, fldToDoSubject, fldToDoReminderOn, fldRemind)
            VALUES (@c, @e, @date, @time, 'Collect receipts', 1, @remind)", ("@c", contact), ("@e", employee), ("@date", at.Date), ("@time", new DateTime(1899, 12, 30).Add(at.TimeOfDay)), ("@remind", at.AddDays(-1)));
        int project = Insert("INSERT INTO tblProject (fldProjectContactID) VALUES (@c)", ("@c", contact));
        int assignment = Insert(@"INSERT INTO tblProjectStatus (fldProjectID, fldEmployeeID, fldStatusDescriptionID, fldStatusEmployeeID, fldStatusBeginDate, fldStatusDueDate, fldCreatedDate, ModifiedDate)
            VALUES (@p, @e, @s, @e, @begin, @begin, @now, @now)", ("@p", project), ("@e", employee), ("@s", step), ("@begin", at.Date), ("@now", DateTime.Now));
        // A step with its popup on, reminded at its own reminder time.
        int popup = Insert(@"INSERT INTO tblProjectStatus (fldProjectID, fldEmployeeID, fldStatusDescriptionID, fldStatusEmployeeID, fldStatusBeginDate, fldStatusDueDate, fldPopup, fldReminder, fldCreatedDate, ModifiedDate)
            VALUES (@p, @e, @s, @e, @begin, @begin, 1, @remind, @now, @now)", ("@p", project), ("@e", employee), ("@s", step), ("@begin", at.AddDays(2)), ("@remind", at.AddMinutes(35)), ("@now", DateTime.Now));

        var mailbox = service.Mailbox(login);
        var module = Start();
        try
        {
            Task Of(string link) { AlroLorService.WaitFor(() => Find<Task>(mailbox, WellKnownFolderName.Tasks, link) != null, link + " in Exchange"); return Find<Task>(mailbox, WellKnownFolderName.Tasks, link); }
            Assert.False(Of("OTCall-" + quiet).IsReminderSet);
            Assert.False(Of("OTProjectAssignment-" + assignment).IsReminderSet);
            // The map sets a task's reminder 10 minutes before the item's reminder time.
            var reminded = Of("OTCall-" + hour);
            Assert.Equal((true, at.AddMinutes(-70)), (reminded.IsReminderSet, reminded.ReminderDueBy));
            reminded = Of("OTToDo-" + todo);
            Assert.Equal((true, at.AddDays(-1).AddMinutes(-10)), (reminded.IsReminderSet, reminded.ReminderDueBy));
            reminded = Of("OTProjectAssignment-" + popup);
            Assert.Equal((true, at.AddMinutes(25)), (reminded.IsReminderSet, reminded.ReminderDueBy));
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void CallTakesTheExchangeTaskOfItsOwnContact()
    {
        int employee = service.AddEmployee(out var login, taskSettings: $"<Settings>{Sync}<Folder>tasks</Folder><Calls>True</Calls></Settings>");
        int contact = Insert("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Match Dental', 'Match Dental')");
        var day = DateTime.Today.AddDays(3);
        int call = Insert("INSERT INTO tblCalls (fldContactID, fldCallDate, fldSubject, fldFor, fldCompleted, fldTaskList) VALUES (@c, @date, 'Notice reply', @e, 0, 1)", ("@c", contact), ("@date", day), ("@e", employee));
        // Two unlinked Exchange tasks of that day and subject, the other contact's first.
        var mailbox = service.Mailbox(login);
        var tasks = new[] { "Other Dental", "Match Dental" }.Select(name => new Task(mailbox) { Subject = "Call: " + name + " ~ Notice reply", StartDate = day }).ToList();
        tasks.ForEach(t => t.Save(WellKnownFolderName.Tasks));

        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => Find<Task>(mailbox, WellKnownFolderName.Tasks, "OTCall-" + call) != null, "the call linked to a task");
            Assert.Equal(tasks[1].Id.UniqueId, Find<Task>(mailbox, WellKnownFolderName.Tasks, "OTCall-" + call).Id.UniqueId);
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void AppointmentOfTwoStaffReachesBothCalendarsWithItsLocation()
    {
        string calendar = $"<Settings>{Sync}<Folder>calendar</Folder></Settings>";
        int first = service.AddEmployee(out var firstLogin, calendarSettings: calendar);
        int second = service.AddEmployee(out var secondLogin, calendarSettings: calendar);
        int contact = Insert("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Staff Client', 'Staff Client')");
        int location = Insert("INSERT INTO valTblLocations (fldLocationDesc) VALUES ('Board room')");
        int group = (int)service.Scalar("SELECT ISNULL(MAX(fldScheduleMultipleID), 0) + 1 FROM tblScheduleMultipleStaff");
        var start = DateTime.Today.AddDays(2).AddHours(11);
        int appointment = Insert(@"INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, fldScheduleAllDay, fldScheduleReminderOn, fldSchedulePopup, fldModifiedDate, fldScheduleMultipleID, fldLocation, fldLocationName)
            VALUES (@c, @e, @start, @end, 'Year-end meeting', 0, 0, 0, @now, @g, @l, 'Board room')", ("@c", contact), ("@e", first), ("@start", start), ("@end", start.AddHours(1)),
            ("@now", DateTime.Now), ("@g", group), ("@l", location));
        foreach (var staff in new[] { first, second })
            service.Scalar("INSERT INTO tblScheduleMultipleStaff (fldScheduleMultipleID, fldStaffID) VALUES (@g, @s)", ("@g", group), ("@s", staff));

        var module = Start();
        try
        {
            foreach (var login in new[] { firstLogin, secondLogin })
                AlroLorService.WaitFor(() => Find<Appointment>(service.Mailbox(login), WellKnownFolderName.Calendar, "OTApt-" + appointment)?.Location == "Board room", "the appointment in " + login + "'s calendar");
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void ProjectStepBecomesATaskAndItsCompletionComesBack()
    {
        int step = Insert("INSERT INTO valTblProjectStatus (fldProjectStatusDesc) VALUES ('Review return')");
        int employee = service.AddEmployee(out var login, taskSettings: $"<Settings>{Sync}<Folder>tasks</Folder><Assignments>True</Assignments><ProjectAssignments>{step}</ProjectAssignments></Settings>");
        int contact = Insert("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Step Client LLC', 'Step Client LLC')");
        int project = Insert("INSERT INTO tblProject (fldProjectContactID) VALUES (@c)", ("@c", contact));
        var begin = DateTime.Today.AddDays(1);
        int assignment = Insert(@"INSERT INTO tblProjectStatus (fldProjectID, fldEmployeeID, fldStatusDescriptionID, fldStatusEmployeeID, fldStatusBeginDate, fldStatusDueDate, fldStatusNote, fldCreatedDate, ModifiedDate)
            VALUES (@p, @e, @s, @e, @begin, @due, 'Check the K-1s', @now, @now)", ("@p", project), ("@e", employee), ("@s", step), ("@begin", begin), ("@due", begin.AddDays(3)), ("@now", DateTime.Now));

        var mailbox = service.Mailbox(login);
        var module = Start();
        try
        {
            string link = "OTProjectAssignment-" + assignment;
            AlroLorService.WaitFor(() => Find<Task>(mailbox, WellKnownFolderName.Tasks, link) != null, "the step in Exchange");
            var task = Find<Task>(mailbox, WellKnownFolderName.Tasks, link);
            Assert.Equal(("ASSIGN: Step Client LLC ~ Review return", begin, begin.AddDays(3)), (task.Subject, task.StartDate.Value, task.DueDate.Value));
            Assert.Contains("Check the K-1s", task.Body.Text);

            // Completed in Exchange after the first run, the step is completed where 047's reports read it.
            AlroLorService.WaitFor(() => (((System.Collections.IDictionary)typeof(ExchangeJobScheduler).GetField("_taskSyncJobs", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .GetValue(kernel.Get<IExchangeJobScheduler>()))[employee] as TaskSyncJob)?.IsJobCurrentlyRunning == false, "the first run to end");
            task.Status = TaskStatus.Completed;
            task.PercentComplete = 100;
            task.Update(ConflictResolutionMode.AlwaysOverwrite);
            var scheduler = kernel.Get<IExchangeJobScheduler>();
            scheduler.StopTaskSyncJob(employee);
            scheduler.StartNewTaskSyncJob(employee);
            AlroLorService.WaitFor(() => Convert.ToBoolean(service.Scalar("SELECT fldStatusCompleted FROM tblProjectStatus WHERE fldStatusID = @id", ("@id", assignment))), "the step completed");
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void OutlookEditLeavesThePrioritiesItsImportanceStillNames()
    {
        int employee = service.AddEmployee(out var login, taskSettings: $"<Settings>{Sync}<Folder>tasks</Folder><Calls>True</Calls><ToDos>True</ToDos></Settings>");
        int contact = Insert("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Priority Client', 'Priority Client')");
        var day = DateTime.Today.AddDays(2);
        int call = Insert("INSERT INTO tblCalls (fldContactID, fldCallDate, fldSubject, fldFor, fldCompleted, fldTaskList, fldPriority) VALUES (@c, @date, 'Urgent call', @e, 0, 1, 1)", ("@c", contact), ("@date", day), ("@e", employee));
        int todo = Insert("INSERT INTO tblToDos (fldToDoContactID, fldToDoEmployeeID, fldToDoDate, fldToDoSubject, fldToDoPriority) VALUES (@c, @e, @date, 'FYI filing', 5)", ("@c", contact), ("@e", employee), ("@date", day));

        var mailbox = service.Mailbox(login);
        var module = Start();
        try
        {
            foreach (var link in new[] { "OTCall-" + call, "OTToDo-" + todo })
                AlroLorService.WaitFor(() => Find<Task>(mailbox, WellKnownFolderName.Tasks, link) != null, link + " in Exchange");
            AlroLorService.WaitFor(() => (((System.Collections.IDictionary)typeof(ExchangeJobScheduler).GetField("_taskSyncJobs", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .GetValue(kernel.Get<IExchangeJobScheduler>()))[employee] as TaskSyncJob)?.IsJobCurrentlyRunning == false, "the first run to end");
            // Both renamed in Outlook; their importance (High, Low) is left as it was.
            foreach (var link in new[] { "OTCall-" + call, "OTToDo-" + todo })
            {
                var task = Find<Task>(mailbox, WellKnownFolderName.Tasks, link);
                task.Subject += " (renamed)";
                task.Update(ConflictResolutionMode.AlwaysOverwrite);
            }
            var scheduler = kernel.Get<IExchangeJobScheduler>();
            scheduler.StopTaskSyncJob(employee);
            scheduler.StartNewTaskSyncJob(employee);
            AlroLorService.WaitFor(() => (string)service.Scalar("SELECT fldToDoSubject FROM tblToDos WHERE fldToDoID = @id", ("@id", todo)) == "FYI filing (renamed)"
                && (string)service.Scalar("SELECT fldSubject FROM tblCalls WHERE fldCallID = @id", ("@id", call)) == "Urgent call (renamed)", "the new subjects");
            Assert.Equal((1, 5), ((int)service.Scalar("SELECT fldPriority FROM tblCalls WHERE fldCallID = @id", ("@id", call)),
                (int)service.Scalar("SELECT fldToDoPriority FROM tblToDos WHERE fldToDoID = @id", ("@id", todo))));
        }
        finally { module.Uninitialize(); }
    }
}
