using System;
using System.Collections.Generic;
using System.Linq;
using AlroLor.Module;
using AlroLor.Module.Jobs;
using AlroLor.Module.Services;
using AlneBex.Client.Transport;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.OMX.ToClient;
using AlneBex.ServiceModel.Transport.OMX.ToService;
using AlroLor.Module.Transport;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using Ninject;
using Xunit;

/// <summary>The module's jobs as 020 starts them (EVSATIXStartUpModule) and its transport handler as 020 hands it messages.</summary>
[Collection("AlroLor")]
public class JobTests
{
    private const string ContactSync = "<Settings><SyncEnabled>True</SyncEnabled><Add>True</Add><Update>True</Update><Delete>True</Delete><Folder>contacts</Folder></Settings>";
    private readonly AlroLorService service;
    private readonly IKernel kernel;

    public JobTests(AlroLorService service)
    {
        this.service = service;
        kernel = service.NewKernel();
    }

    private EVSATIXStartUpModule Start()
    {
        var module = kernel.Get<EVSATIXStartUpModule>();
        module.Initialize();
        return module;
    }

    private int Status(int employeeID) => (int)service.Scalar("SELECT fldExchangeAuthStatus FROM tblEmployees WHERE fldEmployeeID = @id", ("@id", employeeID));

    /// <summary>The scheduler's job of the employee from one of its lists (_contactSyncJobs, ...), or null.</summary>
    private object Job(int employeeID, string list)
    {
        var jobs = (System.Collections.IDictionary)typeof(ExchangeJobScheduler).GetField(list, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(kernel.Get<IExchangeJobScheduler>());
        return jobs?[employeeID];
    }

    // A job counts once it has started (the scheduler adds it to its list just before it starts it).
    private bool HasContactJob(int employeeID) => (Job(employeeID, "_contactSyncJobs") as ContactSyncJob)?.HasJobStarted == true;

    [Fact]
    public void LoginCheckMarksGoodAndBadCredentials()
    {
        int good = service.AddEmployee(out _);
        int bad = service.AddEmployee(out _, storedPassword: "wrong");
        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => Status(good) == 4 && Status(bad) == 6, "the login check");
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void LoginCheckRetryGivesTheCallerTheErrorOfItsLastAttempt()
    {
        var error = Assert.Throws<InvalidOperationException>(() => new RetryHelper<int>(() => throw new InvalidOperationException("No server"), LogManager.GetLogger("test"), 1));
        Assert.Equal("No server", error.Message);
    }

    [Fact]
    public void SyncWatcherStartsAndStopsTheJobsPerTheEmployeesSettings()
    {
        int employee = service.AddEmployee(out _, contactSettings: ContactSync);
        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => HasContactJob(employee), "the contact sync job");

            // A job that stops itself (as its run does once the sync is off) stays listed; while the sync is on, the watcher starts a new one.
            var stopped = (ContactSyncJob)Job(employee, "_contactSyncJobs");
            stopped.Stop();
            AlroLorService.WaitFor(() => !stopped.HasJobStarted, "the job to stop itself");
            Watch(() => Job(employee, "_contactSyncJobs") != stopped && HasContactJob(employee), "the watcher to start a new contact sync job");

            // With the sync off, the watcher stops and removes a job that has already stopped itself.
            stopped = (ContactSyncJob)Job(employee, "_contactSyncJobs");
            stopped.Stop();
            AlroLorService.WaitFor(() => !stopped.HasJobStarted, "the new job to stop itself");
            service.Scalar("UPDATE tblEmployees SET fldExchangeContactSettings = NULL WHERE fldEmployeeID = @id", ("@id", employee));
            Watch(() => Job(employee, "_contactSyncJobs") == null, "the watcher to remove the contact sync job");
        }
        finally { module.Uninitialize(); }
    }

    /// <summary>Runs a sync watcher (its first run is at once) until the condition holds.</summary>
    private void Watch(Func<bool> condition, string what)
    {
        var watcher = new CheckSyncJobsJob(kernel.Get<ILoggerFactoryAdapter>(), kernel.Get<Func<AlneBex.Jobs.IJob>>(),
            kernel.Get<IEmployeeService>(), kernel.Get<IExchangeJobScheduler>());
        watcher.Start();
        try { AlroLorService.WaitFor(condition, what); }
        finally { watcher.Stop(); }
    }

    [Fact]
    public void ContactSyncCarriesContactsBothWays()
    {
        int employee = service.AddEmployee(out var login, contactSettings: ContactSync);
        int otContact = (int)service.Scalar("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Otto', 'Tracker', 'Acme Corp', 'Acme Corp'); SELECT CAST(SCOPE_IDENTITY() AS int)");
        var mailbox = service.Mailbox(login);
        var eve = new Contact(mailbox) { GivenName = "Eve", Surname = "Exchange", CompanyName = "Globex" };
        eve.Save(WellKnownFolderName.Contacts);

        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => mailbox.FindItems(WellKnownFolderName.Contacts, new ItemView(100)).Cast<Contact>()
                .Any(c => c.CompanyName == "Acme Corp" && c.ExtendedProperties.Any(p => (p.Value as string) == "OTMain-" + otContact)), "Acme Corp in Exchange");
            AlroLorService.WaitFor(() => (int)service.Scalar("SELECT COUNT(*) FROM tblContacts WHERE fldFirstName = 'Eve' AND fldLastName = 'Exchange'") == 1, "Eve in the database");

            // A change on either side, after the first run, reaches the other when the job runs again.
            AlroLorService.WaitFor(() => (Job(employee, "_contactSyncJobs") as ContactSyncJob)?.IsJobCurrentlyRunning == false, "the first run to end");
            eve = Contact.Bind(mailbox, eve.Id);
            eve.Surname = "Changed";
            eve.Update(ConflictResolutionMode.AlwaysOverwrite);
            service.Scalar("UPDATE tblContacts SET fldLastName = 'Tracked', fldModifiedDate = @now WHERE fldContactID = @id", ("@now", DateTime.Now.AddSeconds(1)), ("@id", otContact));
            var scheduler = kernel.Get<IExchangeJobScheduler>();
            scheduler.StopContactSyncJob(employee);
            scheduler.StartNewContactSyncJob(employee);
            AlroLorService.WaitFor(() => (int)service.Scalar("SELECT COUNT(*) FROM tblContacts WHERE fldFirstName = 'Eve' AND fldLastName = 'Changed'") == 1, "Eve's change in the database");
            AlroLorService.WaitFor(() => mailbox.FindItems(WellKnownFolderName.Contacts, new ItemView(100)).Cast<Contact>().Any(c => c.GivenName == "Otto" && c.Surname == "Tracked"), "Otto's change in Exchange");
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void MailImportFilesInboxAndSentMailWithTheAttachmentUnderTheContact()
    {
        string documents = System.IO.Path.Combine(service.Store, "..", "documents");
        System.IO.Directory.CreateDirectory(documents);
        service.Scalar("UPDATE tblMyCompanyInfo SET fldDocumentManageFoldersPath = @path WHERE fldCompanyID = 0", ("@path", System.IO.Path.GetFullPath(documents)));
        int contact = (int)service.Scalar("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs, fldEmailAddress) VALUES (0, 1, 'Mia', 'Mail', 'Mail Client Ltd', 'Mail Client Ltd', 'mia@client.test'); SELECT CAST(SCOPE_IDENTITY() AS int)");
        service.AddEmployee(out var login, mailSettings: "<Settings><SyncEnabled>True</SyncEnabled><InboxFolders>inbox</InboxFolders><SentFolders>sentitems</SentFolders>"
            + "<ImportUnread>True</ImportUnread><InboxCategory>1</InboxCategory><SentCategory>2</SentCategory></Settings>");
        var mailbox = service.Mailbox(login);
        var received = new EmailMessage(mailbox) { Subject = "Invoice question", From = "mia@client.test", Body = "See the attached file." };
        received.ToRecipients.Add(login);
        received.Attachments.AddFileAttachment("question.txt", System.Text.Encoding.UTF8.GetBytes("What is line 3?"));
        received.Save(WellKnownFolderName.Inbox);
        var sent = new EmailMessage(mailbox) { Subject = "Invoice answer", From = login, Body = "Line 3 is the fee." };
        sent.ToRecipients.Add("mia@client.test");
        sent.SendAndSaveCopy();

        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => (int)service.Scalar("SELECT COUNT(*) FROM tblDocuments WHERE fldDocumentCompanyID = @id", ("@id", contact)) == 2, "two documents of the contact");
            Assert.Equal(2, (int)service.Scalar("SELECT fldDocumentFileTypeID FROM tblDocuments WHERE fldDocumentCompanyID = @id AND fldDocumentNote = 'Invoice answer'", ("@id", contact)));
            var files = System.IO.Directory.GetFiles(documents, "*.eml", System.IO.SearchOption.AllDirectories);
            Assert.Contains(files, f => System.IO.File.ReadAllText(f).Contains(Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("What is line 3?"))));
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void SentMailWithOnlyCcRecipientsLeavesTheOtherMailImported()
    {
        string documents = System.IO.Path.Combine(service.Store, "..", "documents");
        System.IO.Directory.CreateDirectory(documents);
        service.Scalar("UPDATE tblMyCompanyInfo SET fldDocumentManageFoldersPath = @path WHERE fldCompanyID = 0", ("@path", System.IO.Path.GetFullPath(documents)));
        int contact = (int)service.Scalar("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs, fldEmailAddress) VALUES (0, 1, 'Cleo', 'Copy', 'Copy Client Ltd', 'Copy Client Ltd', 'cleo@copy.test'); SELECT CAST(SCOPE_IDENTITY() AS int)");
        service.AddEmployee(out var login, mailSettings: "<Settings><SyncEnabled>True</SyncEnabled><InboxFolders>inbox</InboxFolders><SentFolders>sentitems</SentFolders><ImportUnread>True</ImportUnread></Settings>");
        var mailbox = service.Mailbox(login);
        var copy = new EmailMessage(mailbox) { Subject = "For your files", From = login, Body = "A copy only." };
        copy.CcRecipients.Add("files@elsewhere.test");
        copy.SendAndSaveCopy();
        var sent = new EmailMessage(mailbox) { Subject = "Fee note", From = login, Body = "The fee is due." };
        sent.ToRecipients.Add("cleo@copy.test");
        sent.SendAndSaveCopy();

        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => (int)service.Scalar("SELECT COUNT(*) FROM tblDocuments WHERE fldDocumentCompanyID = @id AND fldDocumentNote = 'Fee note'", ("@id", contact)) == 1, "the fee note under the contact");
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void TaskSyncCarriesTasksBothWays()
    {
        int employee = service.AddEmployee(out var login, taskSettings: "<Settings><SyncEnabled>True</SyncEnabled><Folder>tasks</Folder><Calls>True</Calls><ToDos>True</ToDos>"
            + "<Add>True</Add><Update>True</Update><Delete>True</Delete><SyncFrom>2000-01-01T00:00:00</SyncFrom></Settings>");
        int contact = (int)service.Scalar("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Tom', 'Task', 'Task Client', 'Task Client'); SELECT CAST(SCOPE_IDENTITY() AS int)");
        int call = (int)service.Scalar("INSERT INTO tblCalls (fldContactID, fldCallDate, fldSubject, fldFor, fldCompleted, fldTaskList) VALUES (@contact, @date, 'Call about the fee', @employee, 0, 1); SELECT CAST(SCOPE_IDENTITY() AS int)",
            ("@contact", contact), ("@date", DateTime.Today.AddDays(1)), ("@employee", employee));
        var mailbox = service.Mailbox(login);
        new Task(mailbox) { Subject = "Task Client ~ Send the forms", StartDate = DateTime.Today.AddDays(2) }.Save(WellKnownFolderName.Tasks);

        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => mailbox.FindItems(WellKnownFolderName.Tasks, new ItemView(100)).Cast<Task>()
                .Any(t => t.ExtendedProperties.Any(p => (p.Value as string) == "OTCall-" + call)), "the call in Exchange");
            AlroLorService.WaitFor(() => (int)service.Scalar("SELECT COUNT(*) FROM tblToDos WHERE fldToDoSubject LIKE '%Send the forms' AND fldToDoContactID = @contact", ("@contact", contact)) == 1, "the Exchange task as a to-do of its contact");
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void CalendarSyncCarriesRepeatingSeriesBothWays()
    {
        int employee = service.AddEmployee(out var login, calendarSettings: "<Settings><SyncEnabled>True</SyncEnabled><Folder>calendar</Folder>"
            + "<Add>True</Add><Update>True</Update><Delete>True</Delete><SyncFrom>2000-01-01T00:00:00</SyncFrom></Settings>");
        int contact = (int)service.Scalar("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Cal', 'Endar', 'Calendar Client', 'Calendar Client'); SELECT CAST(SCOPE_IDENTITY() AS int)");
        // The database's weekly series: three Mondays at 10:00 under one repeat row.
        var monday = DateTime.Today.AddDays(7 - (int)DateTime.Today.DayOfWeek + 1).AddHours(10);
        int repeat = (int)service.Scalar("INSERT INTO tblScheduleRepeat (fldScheduleContactID, fldDisplayAs) VALUES (@contact, 'Weekly review'); SELECT CAST(SCOPE_IDENTITY() AS int)", ("@contact", contact));
        for (int week = 0; week < 3; week++)
            service.Scalar(@"INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, fldScheduleAllDay, fldScheduleReminderOn, fldSchedulePopup, fldScheduleRepeatID, fldModifiedDate)
                VALUES (@contact, @employee, @start, @end, 'Weekly review', 0, 0, 0, @repeat, @start)", ("@contact", contact), ("@employee", employee),
                ("@start", monday.AddDays(7 * week)), ("@end", monday.AddDays(7 * week).AddHours(1)), ("@repeat", repeat));
        // Exchange's daily series: four days at 14:00.
        var mailbox = service.Mailbox(login);
        var standup = new Appointment(mailbox) { Subject = "Calendar Client ~ Daily standup", Start = monday.AddDays(1).AddHours(4), End = monday.AddDays(1).AddHours(4.5) };
        standup.Recurrence = new Recurrence.DailyPattern(standup.Start.Date, 1) { NumberOfOccurrences = 4 };
        standup.Save(WellKnownFolderName.Calendar);

        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => mailbox.FindItems(WellKnownFolderName.Calendar, new ItemView(100)).Cast<Appointment>().Any(a => a.AppointmentType == AppointmentType.RecurringMaster
                && a.Recurrence is Recurrence.WeeklyPattern && a.ExtendedProperties.Any(p => (p.Value as string) == "OTRpeatApt-" + repeat)), "the weekly series in Exchange");
            AlroLorService.WaitFor(() => (int)service.Scalar("SELECT COUNT(DISTINCT fldScheduleRepeatID) FROM tblSchedule WHERE fldDisplayAs = 'Daily standup' AND fldScheduleContactID = @contact", ("@contact", contact)) == 1
                && (int)service.Scalar("SELECT COUNT(*) FROM tblSchedule WHERE fldDisplayAs = 'Daily standup' AND fldScheduleRepeatID IS NOT NULL") == 4, "the daily series in the database");

            // A change of the weekly series in Exchange renames its rows, and none of its occurrences is lost on either side.
            AlroLorService.WaitFor(() => (Job(employee, "_calendarSyncJobs") as CalendarSyncJob)?.IsJobCurrentlyRunning == false, "the first run to end");
            var weekly = mailbox.FindItems(WellKnownFolderName.Calendar, new ItemView(100)).Cast<Appointment>().Single(a => a.Recurrence is Recurrence.WeeklyPattern);
            weekly.Subject = "Calendar Client ~ Weekly check";
            weekly.Update(ConflictResolutionMode.AlwaysOverwrite);
            var scheduler = kernel.Get<IExchangeJobScheduler>();
            scheduler.StopCalendarSyncJob(employee);
            scheduler.StartNewCalendarSyncJob(employee);
            AlroLorService.WaitFor(() => (int)service.Scalar("SELECT COUNT(*) FROM tblSchedule WHERE fldDisplayAs = 'Weekly check' AND fldScheduleRepeatID = @repeat", ("@repeat", repeat)) == 3
                && (Job(employee, "_calendarSyncJobs") as CalendarSyncJob)?.IsJobCurrentlyRunning == false, "the renamed series in the database");
            Assert.Null(Appointment.Bind(mailbox, weekly.Id).DeletedOccurrences);
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void EndlessExchangeSeriesIsToppedUpAtTheMastersTimes()
    {
        int employee = service.AddEmployee(out var login, calendarSettings: "<Settings><SyncEnabled>True</SyncEnabled><Folder>calendar</Folder>"
            + "<Add>True</Add><Update>True</Update><Delete>True</Delete><SyncFrom>2000-01-01T00:00:00</SyncFrom></Settings>");
        // Exchange's endless monthly series: the 10th, 15:00 to 15:50, from two months ago.
        var mailbox = service.Mailbox(login);
        var first = new DateTime(DateTime.Today.AddMonths(-2).Year, DateTime.Today.AddMonths(-2).Month, 10, 15, 0, 0);
        var close = new Appointment(mailbox) { Subject = "Monthly close", Start = first, End = first.AddMinutes(50) };
        close.Recurrence = new Recurrence.MonthlyPattern(first.Date, 1, 10);
        close.Save(WellKnownFolderName.Calendar);
        const string last = "FROM tblSchedule WHERE fldScheduleID = (SELECT MAX(fldScheduleID) FROM tblSchedule WHERE fldDisplayAs = 'Monthly close')";
        Func<int> rows = () => (int)service.Scalar("SELECT COUNT(*) FROM tblSchedule WHERE fldDisplayAs = 'Monthly close'");

        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => rows() >= 4 && (Job(employee, "_calendarSyncJobs") as CalendarSyncJob)?.IsJobCurrentlyRunning == false, "the series in the database");
            // A month on, the last occurrence is not there yet, and the series is edited in Exchange: the next run adds it.
            int count = rows();
            service.Scalar("DELETE " + last);
            close = Appointment.Bind(mailbox, close.Id);
            close.Location = "Room 2";
            close.Update(ConflictResolutionMode.AlwaysOverwrite);
            var scheduler = kernel.Get<IExchangeJobScheduler>();
            scheduler.StopCalendarSyncJob(employee);
            scheduler.StartNewCalendarSyncJob(employee);
            AlroLorService.WaitFor(() => rows() == count, "the series topped up");
            var begin = (DateTime)service.Scalar("SELECT fldScheduleBegin " + last);
            Assert.Equal((first.TimeOfDay, first.AddMinutes(50).TimeOfDay), (begin.TimeOfDay, ((DateTime)service.Scalar("SELECT fldScheduleEnd " + last)) - begin.Date));
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void DeletesOnEitherSideAndDatabaseChangesReachTheOtherSide()
    {
        const string sync = "<SyncEnabled>True</SyncEnabled><Add>True</Add><Update>True</Update><Delete>True</Delete><SyncFrom>2000-01-01T00:00:00</SyncFrom>";
        int employee = service.AddEmployee(out var login, contactSettings: "<Settings>" + sync + "<Folder>contacts</Folder></Settings>",
            calendarSettings: "<Settings>" + sync + "<Folder>calendar</Folder></Settings>", taskSettings: "<Settings>" + sync + "<Folder>tasks</Folder><Calls>True</Calls><ToDos>True</ToDos></Settings>");
        int contact = (int)service.Scalar("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Dora', 'Delete', 'Delete Client', 'Delete Client'); SELECT CAST(SCOPE_IDENTITY() AS int)");
        var start = DateTime.Today.AddDays(3).AddHours(9);
        int appointment = (int)service.Scalar(@"INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, fldScheduleAllDay, fldScheduleReminderOn, fldSchedulePopup, fldModifiedDate)
            VALUES (@contact, @employee, @start, @end, 'Database meeting', 0, 0, 0, @now); SELECT CAST(SCOPE_IDENTITY() AS int)", ("@contact", contact), ("@employee", employee), ("@start", start), ("@end", start.AddHours(1)), ("@now", DateTime.Now));
        int review = (int)service.Scalar(@"INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, fldScheduleAllDay, fldScheduleReminderOn, fldSchedulePopup, fldModifiedDate)
            VALUES (@contact, @employee, @start, @end, 'Database review', 0, 0, 0, @now); SELECT CAST(SCOPE_IDENTITY() AS int)", ("@contact", contact), ("@employee", employee), ("@start", start.AddDays(1)), ("@end", start.AddDays(1).AddHours(1)), ("@now", DateTime.Now));
        int call = (int)service.Scalar("INSERT INTO tblCalls (fldContactID, fldCallDate, fldSubject, fldFor, fldCompleted, fldTaskList) VALUES (@contact, @date, 'Database call', @employee, 0, 1); SELECT CAST(SCOPE_IDENTITY() AS int)",
            ("@contact", contact), ("@date", start), ("@employee", employee));
        var mailbox = service.Mailbox(login);
        new Contact(mailbox) { GivenName = "Xena", Surname = "Exchange", CompanyName = "Xena Ltd" }.Save(WellKnownFolderName.Contacts);
        new Appointment(mailbox) { Subject = "Exchange meeting", Start = start.AddHours(3), End = start.AddHours(4) }.Save(WellKnownFolderName.Calendar);
        new Task(mailbox) { Subject = "Exchange task", StartDate = start.Date }.Save(WellKnownFolderName.Tasks);
        Func<Item, string> link = i => i.ExtendedProperties.Select(p => p.Value as string).FirstOrDefault(v => v != null && v.StartsWith("OT"));
        Func<WellKnownFolderName, Item> exchange = folder => mailbox.FindItems(folder, new ItemView(1000)).FirstOrDefault(i => (i.Subject ?? "").Contains("Exchange") || (i as Contact)?.GivenName == "Xena");
        Func<string, bool> inExchange = otLink => new[] { WellKnownFolderName.Contacts, WellKnownFolderName.Calendar, WellKnownFolderName.Tasks }
            .Any(folder => mailbox.FindItems(folder, new ItemView(1000)).Any(i => link(i) == otLink));
        Func<string, string, bool> inDatabase = (sql, link) => (int)service.Scalar(sql, ("@id", int.Parse(link.Split('-')[1]))) > 0;

        var module = Start();
        var scheduler = kernel.Get<IExchangeJobScheduler>();
        try
        {
            // Both sides' items are linked.
            foreach (var otLink in new[] { "OTMain-" + contact, "OTApt-" + appointment, "OTApt-" + review, "OTCall-" + call })
                AlroLorService.WaitFor(() => inExchange(otLink), otLink + " in Exchange");
            foreach (var folder in new[] { WellKnownFolderName.Contacts, WellKnownFolderName.Calendar, WellKnownFolderName.Tasks })
                AlroLorService.WaitFor(() => link(exchange(folder)) != null, "Exchange's item of " + folder + " linked");
            string xena = link(exchange(WellKnownFolderName.Contacts)), meeting = link(exchange(WellKnownFolderName.Calendar)), task = link(exchange(WellKnownFolderName.Tasks));
            // The import links the new contact before it writes Xena's details to it.
            AlroLorService.WaitFor(() => inDatabase("SELECT COUNT(*) FROM tblContacts WHERE fldFirstName = 'Xena' AND fldContactID = @id", xena), "Xena's details in the database");

            // The database's items go (the review moves an hour on), and Exchange's are deleted there, once the first runs are over.
            AlroLorService.WaitFor(() => (Job(employee, "_contactSyncJobs") as ContactSyncJob)?.IsJobCurrentlyRunning == false && (Job(employee, "_calendarSyncJobs") as CalendarSyncJob)?.IsJobCurrentlyRunning == false
                && (Job(employee, "_taskSyncJobs") as TaskSyncJob)?.IsJobCurrentlyRunning == false, "the first runs to end");
            service.Scalar("DELETE FROM tblContacts WHERE fldContactID = @id", ("@id", contact));
            service.Scalar("DELETE FROM tblSchedule WHERE fldScheduleID = @id", ("@id", appointment));
            service.Scalar("DELETE FROM tblCalls WHERE fldCallID = @id", ("@id", call));
            service.Scalar("UPDATE tblSchedule SET fldScheduleBegin = @start, fldScheduleEnd = @end, fldModifiedDate = @now WHERE fldScheduleID = @id",
                ("@start", start.AddDays(1).AddHours(1)), ("@end", start.AddDays(1).AddHours(2)), ("@now", DateTime.Now.AddSeconds(1)), ("@id", review));
            foreach (var folder in new[] { WellKnownFolderName.Contacts, WellKnownFolderName.Calendar, WellKnownFolderName.Tasks })
                exchange(folder).Delete(DeleteMode.MoveToDeletedItems);
            scheduler.StopAllJobs(employee);
            scheduler.StartNewContactSyncJob(employee);
            scheduler.StartNewCalendarSyncJob(employee);
            scheduler.StartNewTaskSyncJob(employee);

            foreach (var otLink in new[] { "OTMain-" + contact, "OTApt-" + appointment, "OTCall-" + call })
                AlroLorService.WaitFor(() => !inExchange(otLink), otLink + " deleted in Exchange");
            AlroLorService.WaitFor(() => !inDatabase("SELECT COUNT(*) FROM tblContacts WHERE fldContactID = @id", xena), "Exchange's contact deleted in the database");
            AlroLorService.WaitFor(() => !inDatabase("SELECT COUNT(*) FROM tblSchedule WHERE fldScheduleID = @id", meeting), "Exchange's appointment deleted in the database");
            AlroLorService.WaitFor(() => !inDatabase("SELECT COUNT(*) FROM tblToDos WHERE fldToDoID = @id", task), "Exchange's task deleted in the database");
            AlroLorService.WaitFor(() => mailbox.FindItems(WellKnownFolderName.Calendar, new ItemView(1000)).Any(i => link(i) == "OTApt-" + review && ((Appointment)i).Start == start.AddDays(1).AddHours(1)), "the review moved in Exchange");
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void RepeatGroupsAreReadAsTheExchangePatternsTheyBecome()
    {
        var events = new List<AlroLor.Module.Models.AppointmentModel>();
        void Add(int group, params DateTime[] begins) => events.AddRange(begins.Select(b => new AlroLor.Module.Models.AppointmentModel { ScheduleRepeatID = group, ScheduleBegin = b, ScheduleEnd = b.AddHours(1), Duration = 60 }));
        Add(1, new DateTime(2030, 1, 1, 10, 0, 0), new DateTime(2030, 1, 15, 10, 0, 0), new DateTime(2030, 1, 29, 10, 0, 0), new DateTime(2030, 2, 12, 10, 0, 0)); // every other Tuesday
        Add(2, new DateTime(2030, 1, 15, 9, 0, 0), new DateTime(2030, 2, 15, 9, 0, 0), new DateTime(2030, 3, 15, 9, 0, 0), new DateTime(2030, 4, 15, 9, 0, 0)); // the 15th
        Add(3, new DateTime(2030, 1, 9, 9, 0, 0), new DateTime(2030, 2, 13, 9, 0, 0), new DateTime(2030, 3, 13, 9, 0, 0), new DateTime(2030, 4, 10, 9, 0, 0)); // the second Wednesday
        Add(4, new DateTime(2030, 1, 2, 14, 0, 0), new DateTime(2030, 1, 5, 14, 0, 0), new DateTime(2030, 1, 8, 14, 0, 0), new DateTime(2030, 1, 11, 14, 0, 0)); // every third day
        Add(5, new DateTime(2030, 1, 2, 8, 0, 0), new DateTime(2030, 1, 2, 16, 0, 0)); // twice on one day: no pattern

        var groups = kernel.Get<IRecurrenceEngine>().GetRepeatingGroups(events);
        Recurrence Pattern(int group) => kernel.Get<AutoMapper.IMappingEngine>().Map(groups[group].RecurrenceModel, new Appointment(new ExchangeService(ExchangeVersion.Exchange2007_SP1))).Recurrence;
        var weekly = Assert.IsType<Recurrence.WeeklyPattern>(Pattern(1));
        Assert.Equal((2, DayOfTheWeek.Tuesday), (weekly.Interval, weekly.DaysOfTheWeek.Single()));
        Assert.Equal(15, Assert.IsType<Recurrence.MonthlyPattern>(Pattern(2)).DayOfMonth);
        var nth = Assert.IsType<Recurrence.RelativeMonthlyPattern>(Pattern(3));
        Assert.Equal((DayOfTheWeek.Wednesday, DayOfTheWeekIndex.Second), (nth.DayOfTheWeek, nth.DayOfTheWeekIndex));
        var daily = Assert.IsType<Recurrence.DailyPattern>(Pattern(4));
        Assert.Equal((3, new DateTime(2030, 1, 2, 14, 0, 0), new DateTime(2030, 1, 11, 14, 0, 0)), (daily.Interval, daily.StartDate, daily.EndDate.Value));
        Assert.Null(groups[5].RecurrenceModel);
        Assert.Equal(2, groups[5].Events.Count);
    }

    [Fact]
    public void RepeatGroupOnTheSameNthWeekdayEachYearIsReadAsThatWeekday()
    {
        var events = new[] { new DateTime(2030, 3, 12, 10, 0, 0), new DateTime(2031, 3, 11, 10, 0, 0), new DateTime(2032, 3, 9, 10, 0, 0), new DateTime(2033, 3, 8, 10, 0, 0) } // the second Tuesday of March
            .Select(b => new AlroLor.Module.Models.AppointmentModel { ScheduleRepeatID = 1, ScheduleBegin = b, ScheduleEnd = b.AddHours(1), Duration = 60 }).ToList();

        var groups = kernel.Get<IRecurrenceEngine>().GetRepeatingGroups(events);
        var yearly = Assert.IsType<Recurrence.RelativeYearlyPattern>(kernel.Get<AutoMapper.IMappingEngine>().Map(groups[1].RecurrenceModel, new Appointment(new ExchangeService(ExchangeVersion.Exchange2007_SP1))).Recurrence);
        Assert.Equal((Month.March, DayOfTheWeek.Tuesday, DayOfTheWeekIndex.Second), (yearly.Month, yearly.DayOfTheWeek, yearly.DayOfTheWeekIndex));
    }

    [Fact]
    public void MonthlyRepeatGroupWhoseFirstEventMovedStartsOnItsDay()
    {
        var events = new[] { new DateTime(2030, 1, 10, 9, 0, 0), new DateTime(2030, 2, 15, 9, 0, 0), new DateTime(2030, 3, 15, 9, 0, 0), new DateTime(2030, 4, 15, 9, 0, 0), new DateTime(2030, 5, 15, 9, 0, 0) } // the 15th, the first moved to the 10th
            .Select(b => new AlroLor.Module.Models.AppointmentModel { ScheduleRepeatID = 1, ScheduleBegin = b, ScheduleEnd = b.AddHours(1), Duration = 60 }).ToList();

        var model = kernel.Get<IRecurrenceEngine>().GetRepeatingGroups(events)[1].RecurrenceModel;
        var monthly = Assert.IsType<Recurrence.MonthlyPattern>(kernel.Get<AutoMapper.IMappingEngine>().Map(model, new Appointment(new ExchangeService(ExchangeVersion.Exchange2007_SP1))).Recurrence);
        Assert.Equal((15, new DateTime(2030, 1, 15)), (monthly.DayOfMonth, model.PatternStart));
    }

    private sealed class Replies : ITransportQueue
    {
        public readonly System.Collections.Concurrent.BlockingCollection<TransportMessage> Messages = new System.Collections.Concurrent.BlockingCollection<TransportMessage>();
        public void EnqueueMessage(TransportMessage message) => Messages.Add(message);

        public T Next<T>() where T : class
        {
            Assert.True(Messages.TryTake(out var message, TimeSpan.FromSeconds(30)), "no answer");
            return ((TransportMessage<T>)message).Message;
        }
    }

    [Fact]
    public void TransportRequestsGetTheirAnswers()
    {
        int employee = service.AddEmployee(out _, contactSettings: ContactSync);
        var handler = kernel.Get<OMXTransportMessageHandler>();
        var replies = new Replies();
        bool Send<T>(T message) => handler.Handle(new TransportMessage<T> { Message = message, RespondBackTo = Guid.NewGuid() }, replies);

        Assert.True(Send(new TestEmployeeConnectionToExchangeMessage { ExchangeEmployeeID = employee }));
        Assert.Equal(4, replies.Next<ReturnTestEmployeeConnectionToExchangeMessage>().EmployeeAuthenticationStatusToExchange.AuthenticationStatus);
        Assert.True(Send(new GetEmployeesStatusConnectionToExchangeMessage { EmployeeIDs = new List<int> { employee } }));
        Assert.Equal(4, replies.Next<ReturnEmployeesStatusConnectionToExchangeMessage>().EmployeesAuthenticationStatusToExchange.Single().AuthenticationStatus);
        Assert.True(Send(new GetSpecficEmployeeStatusConnectionToExchangeForHomeLoadMessage { EmployeeID = employee }));
        Assert.Equal(4, replies.Next<ReturnSpecificEmployeeStatusConnectionMessageForHomeLoad>().EmployeeAuthenticationStatusToExchange.AuthenticationStatus);

        Assert.True(Send(new GetAllContactFoldersMessage { EmployeeID = employee }));
        Assert.Contains("Contacts", replies.Next<ReturnAllContactFoldersMessage>().ContactFolders.Values);
        Assert.True(Send(new GetAllCalendarFoldersMessage { EmployeeID = employee }));
        Assert.Contains("Calendar", replies.Next<ReturnAllCalendarFoldersMessage>().CalendarFolders.Values);
        Assert.True(Send(new GetAllTaskFoldersMessage { EmployeeID = employee }));
        Assert.Contains("Tasks", replies.Next<ReturnAllTaskFoldersMessage>().TaskFolders.Values);
        Assert.True(Send(new GetAllMailFoldersMessage { EmployeeID = employee }));
        var mail = replies.Next<ReturnAllMailFoldersMessage>();
        Assert.Contains("Inbox", mail.MailFolders.Values);

        // Toggles start and stop the employee's jobs; stop-all stops them all and resets the connection.
        Assert.True(Send(new ToggleContactSyncMessage { EmployeeID = employee, ContactSyncEnabled = true }));
        AlroLorService.WaitFor(() => HasContactJob(employee), "the toggled contact sync job");
        Assert.True(Send(new ToggleContactSyncMessage { EmployeeID = employee, ContactSyncEnabled = false }));
        AlroLorService.WaitFor(() => Job(employee, "_contactSyncJobs") == null, "the contact sync job to be removed");
        Assert.True(Send(new ToggleCalendarSyncMessage { EmployeeID = employee, CalendarSyncEnabled = false }));
        Assert.True(Send(new ToggleMailSyncMessage { EmployeeID = employee, MailSyncEnabled = false }));
        Assert.True(Send(new ToggleTaskSyncMessage { EmployeeID = employee, TaskSyncEnabled = false }));
        Assert.True(Send(new StopAllJobsForCertainEmployeeMessage { EmployeeID = employee }));
        AlroLorService.WaitFor(() => kernel.Get<AlroLor.Module.Exchange_Web_Service.IExchangeServiceManagement>().exchangeServices[employee].EmployeeExchangeAuthenticationStatus == 3, "stop-all");
        Assert.False(handler.Handle(new TransportMessage { MessageLabel = "Unknown" }, replies));
    }
}
