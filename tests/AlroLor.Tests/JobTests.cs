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

    private bool HasContactJob(int employeeID)
    {
        var scheduler = kernel.Get<IExchangeJobScheduler>();
        var jobs = (ThreadSafeDictionary<int, ContactSyncJob>)typeof(ExchangeJobScheduler).GetField("_contactSyncJobs", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(scheduler);
        // A job counts once it has started (the scheduler adds it to its list just before it starts it).
        return jobs != null && jobs.IsInCollection(employeeID) && jobs[employeeID].HasJobStarted;
    }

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
    public void SyncWatcherStartsAndStopsTheJobsPerTheEmployeesSettings()
    {
        int employee = service.AddEmployee(out _, contactSettings: ContactSync);
        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => HasContactJob(employee), "the contact sync job");

            service.Scalar("UPDATE tblEmployees SET fldExchangeContactSettings = NULL WHERE fldEmployeeID = @id", ("@id", employee));
            new CheckSyncJobsJob(kernel.Get<ILoggerFactoryAdapter>(), kernel.Get<Func<AlneBex.Jobs.IJob>>(),
                kernel.Get<IEmployeeService>(), kernel.Get<IExchangeJobScheduler>()).JobTask();
            Assert.False(HasContactJob(employee));
        }
        finally { module.Uninitialize(); }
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

            // A change on the Exchange side reaches the database when the job runs again.
            eve = Contact.Bind(mailbox, eve.Id);
            eve.Surname = "Changed";
            eve.Update(ConflictResolutionMode.AlwaysOverwrite);
            var scheduler = kernel.Get<IExchangeJobScheduler>();
            scheduler.StopContactSyncJob(employee);
            scheduler.StartNewContactSyncJob(employee);
            AlroLorService.WaitFor(() => (int)service.Scalar("SELECT COUNT(*) FROM tblContacts WHERE fldFirstName = 'Eve' AND fldLastName = 'Changed'") == 1, "Eve's change in the database");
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
    public void CalendarSyncCarriesAnAppointmentToExchange()
    {
        int employee = service.AddEmployee(out var login, calendarSettings: "<Settings><SyncEnabled>True</SyncEnabled><Folder>calendar</Folder>"
            + "<Add>True</Add><Update>True</Update><Delete>True</Delete><SyncFrom>2000-01-01T00:00:00</SyncFrom></Settings>");
        int contact = (int)service.Scalar("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Cal', 'Endar', 'Calendar Client', 'Calendar Client'); SELECT CAST(SCOPE_IDENTITY() AS int)");
        var start = DateTime.Today.AddDays(1).AddHours(10);
        int appointment = (int)service.Scalar(@"INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, fldScheduleAllDay, fldScheduleReminderOn, fldSchedulePopup)
            VALUES (@contact, @employee, @start, @end, 'Meet Calendar Client', 0, 0, 0); SELECT CAST(SCOPE_IDENTITY() AS int)", ("@contact", contact), ("@employee", employee), ("@start", start), ("@end", start.AddHours(1)));
        var mailbox = service.Mailbox(login);

        var module = Start();
        try
        {
            AlroLorService.WaitFor(() => mailbox.FindItems(WellKnownFolderName.Calendar, new ItemView(100)).Cast<Appointment>().Any(a => a.Subject == "Meet Calendar Client"), "the appointment in Exchange");
        }
        finally { module.Uninitialize(); }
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
        AlroLorService.WaitFor(() => !HasContactJob(employee), "the contact sync job to stop");
        Assert.True(Send(new ToggleCalendarSyncMessage { EmployeeID = employee, CalendarSyncEnabled = false }));
        Assert.True(Send(new ToggleMailSyncMessage { EmployeeID = employee, MailSyncEnabled = false }));
        Assert.True(Send(new ToggleTaskSyncMessage { EmployeeID = employee, TaskSyncEnabled = false }));
        Assert.True(Send(new StopAllJobsForCertainEmployeeMessage { EmployeeID = employee }));
        AlroLorService.WaitFor(() => kernel.Get<AlroLor.Module.Exchange_Web_Service.IExchangeServiceManagement>().exchangeServices[employee].EmployeeExchangeAuthenticationStatus == 3, "stop-all");
        Assert.False(handler.Handle(new TransportMessage { MessageLabel = "Unknown" }, replies));
    }
}
