using System;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.Report_Automation.ToService;
using CustomReportsAutomation.Module;
using CustomReportsAutomation.Module.Jobs;
using CustomReportsAutomation.Module.Services;
using CustomReportsAutomation.Module.Transport;
using Microsoft.Win32;
using Ninject;
using Xunit;

/// <summary>
/// 020's kernel as 049 builds it (logger, 045's, the job queue's and 007's modules) over the SQL Server stand-in,
/// with the mail server setting pointing at the SMTP stand-in. Each test adds its own reports and reads the mail
/// that goes to its own addresses.
/// </summary>
public sealed class ReportAutomationHost : IDisposable
{
    public PelriNorDatabase Database { get; } = new PelriNorDatabase();
    public SmtpServer.SmtpServer Smtp { get; }
    public IKernel Kernel => Database.Kernel;

    public ReportAutomationHost()
    {
        Smtp = SmtpServer.SmtpServer.Start(0, Path.Combine(Database.Folder, "mail"));
        using (var key = Registry.LocalMachine.CreateSubKey(@"Software\Dormetro\SecAttr"))
        {
            key.SetValue("SMTPServer", "127.0.0.1");
            key.SetValue("SMTPPort", Smtp.Port);
        }
        using (var key = Registry.LocalMachine.CreateSubKey(@"Software\Dormetro\SecAttr\PelriNor"))
            key.SetValue("IXTEVEXDebuggingEnabled", 1);     // Trace lines in the log too
        AlneBex.Bootstrapper.AlneBexBootstrapper.ConfigureLogger(Kernel);
        Kernel.Load(typeof(AlneBex.Jobs.JobsModule).Assembly, typeof(ReportAutomationModule).Assembly);
    }

    /// <summary>A saved custom report (daily at the time given) and its ID.</summary>
    public int AddReport(int group, int reportID, int view, string filters, bool enabled, DateTime nextRun, string emails)
    {
        return (int)(decimal)Sql(@"INSERT INTO dbo.ReportsCustom (ReportName, [Group], ReportID, SelectedView, SerializedString, AutomationEnabled,
            NextDeliveryDate, DeliveryRecurrenceType, DeliveryInterval, DeliveryTime, SelectedStaffEmails)
            VALUES ('Test', @group, @report, @view, @filters, @enabled, @date, 0, 1, @time, @emails); SELECT SCOPE_IDENTITY();",
            ("@group", group), ("@report", reportID), ("@view", view), ("@filters", filters), ("@enabled", enabled),
            ("@date", nextRun.Date), ("@time", new DateTime(1970, 1, 1) + nextRun.TimeOfDay), ("@emails", emails));
    }

    /// <summary>Switches the report's automation and sets its next run (as the desktop program saves it).</summary>
    public void SetReport(int id, bool enabled, DateTime nextRun)
    {
        Sql("UPDATE dbo.ReportsCustom SET AutomationEnabled = @enabled, NextDeliveryDate = @date, DeliveryTime = @time WHERE CustomReportID = @id",
            ("@enabled", enabled), ("@date", nextRun.Date), ("@time", new DateTime(1970, 1, 1) + nextRun.TimeOfDay), ("@id", id));
    }

    /// <summary>Another office of the firm (tblMyCompanyInfo), as the desktop program adds one.</summary>
    public void AddOffice(int id, string name)
    {
        Sql("IF NOT EXISTS (SELECT * FROM dbo.tblMyCompanyInfo WHERE fldCompanyID = @id) INSERT INTO dbo.tblMyCompanyInfo (fldCompanyID, fldCompanyName) VALUES (@id, @name)",
            ("@id", id), ("@name", name));
    }

    public DateTime NextDeliveryDate(int id) =>
        (DateTime)Sql("SELECT NextDeliveryDate FROM dbo.ReportsCustom WHERE CustomReportID = @id", ("@id", id));

    private object Sql(string text, params (string, object)[] parameters)
    {
        using (var db = Database.NewContext())
        using (var command = new SqlCommand(text, (SqlConnection)db.Connection))
        {
            foreach (var (name, value) in parameters) command.Parameters.AddWithValue(name, value);
            command.Connection.Open();
            return command.ExecuteScalar();
        }
    }

    /// <summary>The mails that went to the address, as the SMTP stand-in keeps them.</summary>
    public string[] MailsTo(string address) =>
        Directory.GetFiles(Smtp.MailFolder, "*.eml").OrderBy(f => f).Select(File.ReadAllText)
            .Where(m => m.Split('\n')[1].Contains(address)).ToArray();

    /// <summary>Waits up to the timeout for the count of mails to the address.</summary>
    public string[] WaitForMails(string address, int count)
    {
        WaitFor(() => MailsTo(address).Length >= count);
        return MailsTo(address);
    }

    /// <summary>Waits up to 30 s for the condition.</summary>
    public static void WaitFor(Func<bool> condition)
    {
        var deadline = DateTime.Now.AddSeconds(30);
        while (!condition() && DateTime.Now < deadline) Thread.Sleep(200);
    }

    public void Dispose()
    {
        Smtp.Dispose();
        Database.Dispose();
    }
}

[CollectionDefinition("ReportAutomation")]
public class ReportAutomationCollection : ICollectionFixture<ReportAutomationHost>
{
}

[Collection("ReportAutomation")]
public class ReportAutomationTests
{
    private const string ARAgingSummary = "<CustomReports><ReportingPeriodForwardDate>2024-03-31T00:00:00</ReportingPeriodForwardDate><SortPrimaryText>Contact</SortPrimaryText></CustomReports>";
    private static readonly DateTime Due = new DateTime(2024, 1, 1, 7, 0, 0);
    private readonly ReportAutomationHost host;

    public ReportAutomationTests(ReportAutomationHost host)
    {
        this.host = host;
    }

    [Fact]
    public void ReportDueIsMailedAsPdfToItsAddressesAndItsNextDateSaved()
    {
        int id = host.AddReport(0, 1, 3, ARAgingSummary, true, Due, "a1@test.example; b1@test.example");
        RunAutomation(() =>
        {
            var mail = Assert.Single(host.WaitForMails("a1@test.example", 1));
            Assert.Contains("b1@test.example", mail.Split('\n')[1]);
            Assert.StartsWith("%PDF", Attachment(mail, ".pdf"));
            // the next date was saved, so the job waits for it instead of running again at once
            Thread.Sleep(3000);
            Assert.Single(host.MailsTo("a1@test.example"));
        });
        Assert.True(host.NextDeliveryDate(id) >= DateTime.Today);
    }

    [Fact]
    public void ReportMailSignsInToTheRelayWithTheApiKeyOfItsSetting()
    {
        // A relay that asks for AUTH LOGIN, as the mail relay does, and keeps the password it is given.
        var relay = new TcpListener(IPAddress.Loopback, 0);
        relay.Start();
        string password = null;
        new Thread(() =>
        {
            using (var client = relay.AcceptTcpClient())
            using (var reader = new StreamReader(client.GetStream()))
            using (var writer = new StreamWriter(client.GetStream()) { NewLine = "\r\n", AutoFlush = true })
            {
                writer.WriteLine("220 relay");
                int step = 0;       // 1: the user name comes, 2: the password, 3: the message
                for (string line; (line = reader.ReadLine()) != null; )
                {
                    if (step == 3) { if (line == ".") { step = 0; writer.WriteLine("250 ok"); } }
                    else if (line.StartsWith("EHLO")) { writer.WriteLine("250-relay"); writer.WriteLine("250 AUTH LOGIN"); }
                    else if (line.StartsWith("AUTH")) { step = 1; writer.WriteLine("334 VXNlcm5hbWU6"); }
                    else if (step == 1) { step = 2; writer.WriteLine("334 UGFzc3dvcmQ6"); }
                    else if (step == 2) { step = 0; password = Encoding.UTF8.GetString(Convert.FromBase64String(line)); writer.WriteLine("235 ok"); }
                    else if (line == "DATA") { step = 3; writer.WriteLine("354 go on"); }
                    else if (line == "QUIT") { writer.WriteLine("221 bye"); break; }
                    else writer.WriteLine("250 ok");
                }
            }
        }) { IsBackground = true }.Start();

        EmailService service;
        using (var key = Registry.LocalMachine.CreateSubKey(@"Software\Dormetro\SecAttr"))
        {
            key.SetValue("SMTPPort", ((IPEndPoint)relay.LocalEndpoint).Port);
            key.SetValue("SMTPApiKey", "key-of-this-office");
            try { service = new EmailService(host.Kernel.Get<Common.Logging.ILoggerFactoryAdapter>()); }
            finally { key.SetValue("SMTPPort", host.Smtp.Port); key.DeleteValue("SMTPApiKey"); }
        }
        service.SendEmail("k1@test.example", new System.Net.Mail.Attachment(new MemoryStream(new byte[] { 1 }), "report.pdf"));
        relay.Stop();
        Assert.Equal("key-of-this-office", password);
    }

    [Fact]
    public void ReportOfOneOfficeCompanyIsTitledWithThatOffice()
    {
        // the settings select office company 1 alone; the separate OfficeIDs list stays empty
        host.AddOffice(1, "North Office");
        host.AddReport(0, 1, 3, ARAgingSummary.Replace("</CustomReports>",
            "<OfficeCompanyIDs><anyType xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\" xsi:type=\"xsd:int\">1</anyType></OfficeCompanyIDs></CustomReports>"),
            true, Due, "a6@test.example");
        RunAutomation(() =>
        {
            var mail = Assert.Single(host.WaitForMails("a6@test.example", 1));
            Assert.Contains("(North Office) Tj", Attachment(mail, ".pdf"));
        });
    }

    [Fact]
    public void FailedReportMailsTheErrorWithTheLogToTheFirstAddress()
    {
        // 007 makes no file for the schedule group
        host.AddReport(3, 1, 1, "<CustomReports />", true, Due, "a2@test.example;b2@test.example");
        RunAutomation(() =>
        {
            var mail = Assert.Single(host.WaitForMails("a2@test.example", 1));
            Assert.Contains("Subject: Error Encountered When Generating Requested Report.", mail);
            Assert.Contains("[Report Automation]", Attachment(mail, "CustomReportsAutomation.Module.txt"));
            Assert.Empty(host.MailsTo("b2@test.example"));
        });
    }

    [Fact]
    public void ReportWhoseBuildThrowsStillSavesItsNextDate()
    {
        // filters that are no XML make the report's build throw
        int id = host.AddReport(0, 1, 3, "not xml", true, Due, "a5@test.example");
        RunAutomation(() => ReportAutomationHost.WaitFor(() => host.NextDeliveryDate(id) >= DateTime.Today));
        Assert.True(host.NextDeliveryDate(id) >= DateTime.Today);
    }

    [Fact]
    public void WatcherStartsTheJobOfAReportSwitchedOnAndStopsTheOneSwitchedOff()
    {
        int id = host.AddReport(0, 1, 3, ARAgingSummary, false, Due, "a3@test.example");
        RunAutomation(() =>
        {
            host.SetReport(id, true, Due);
            WatcherPass();
            Assert.Single(host.WaitForMails("a3@test.example", 1));
            ReportAutomationHost.WaitFor(() => host.NextDeliveryDate(id) > DateTime.Today);   // saved

            // switched off: its job goes, so switched on again a new job runs the report from its saved date
            host.SetReport(id, false, Due);
            WatcherPass();
            host.SetReport(id, true, Due);
            WatcherPass();
            Assert.Equal(2, host.WaitForMails("a3@test.example", 2).Length);
        });
    }

    [Fact]
    public void TransportMessagesToggleTheJobAndGenerateTheReportNow()
    {
        int id = host.AddReport(0, 1, 3, ARAgingSummary, false, Due, "a4@test.example");
        var handler = host.Kernel.Get<ReportAutomationTransportMessageHandler>();
        RunAutomation(() =>
        {
            // switched on: the job runs the report at its time
            host.SetReport(id, true, DateTime.Now.AddSeconds(2));
            Assert.True(handler.Handle(Toggle(id, true), null));
            Assert.Single(host.WaitForMails("a4@test.example", 1));
            ReportAutomationHost.WaitFor(() => host.NextDeliveryDate(id) > DateTime.Today);   // saved

            // switched off before its time: nothing is sent
            host.SetReport(id, true, DateTime.Now.AddSeconds(5));
            handler.Handle(Toggle(id, true), null);
            Thread.Sleep(2000);
            handler.Handle(Toggle(id, false), null);
            Thread.Sleep(5000);
            Assert.Single(host.MailsTo("a4@test.example"));

            // generated now: mailed at once, the next date kept
            var date = host.NextDeliveryDate(id);
            Assert.True(handler.Handle(new TransportMessage<GenerateReportNowMessage> { Message = new GenerateReportNowMessage { CustomReportID = id } }, null));
            Assert.Equal(2, host.WaitForMails("a4@test.example", 2).Length);
            Assert.Equal(date, host.NextDeliveryDate(id));
        });
    }

    /// <summary>Runs the module as 020 does (Initialize, then Uninitialize when the service stops).</summary>
    private void RunAutomation(Action test)
    {
        var module = host.Kernel.Get<ReportAutomationStartUpModule>();
        module.Initialize();
        Thread.Sleep(2000);     // the jobs and the watcher's first pass start on threads of their own
        try { test(); }
        finally { module.Uninitialize(); }
    }

    /// <summary>One pass of the watcher, run by its own job as the scheduler runs it.</summary>
    private void WatcherPass()
    {
        var watcher = host.Kernel.Get<CheckReportJobsJob>();
        watcher.Start();        // the first pass runs at once, the next a minute later
        Thread.Sleep(3000);
        watcher.Stop();
    }

    private static TransportMessage Toggle(int id, bool enabled) => new TransportMessage<ToggleReportAutomationMessage>
    {
        Message = new ToggleReportAutomationMessage { CustomReportID = id, CustomReportAutomationEnabled = enabled }
    };

    /// <summary>The content of the mail's attachment whose name ends so.</summary>
    private static string Attachment(string mail, string nameEnd)
    {
        int at = mail.IndexOf(nameEnd + "\"", StringComparison.OrdinalIgnoreCase);
        if (at < 0) at = mail.IndexOf(nameEnd, StringComparison.OrdinalIgnoreCase);
        Assert.True(at >= 0, "no attachment " + nameEnd);
        int start = mail.IndexOf("\r\n\r\n", at) + 4;
        int end = mail.IndexOf("\r\n--", start);
        return Encoding.UTF8.GetString(Convert.FromBase64String(mail.Substring(start, end - start).Replace("\r\n", "")));
    }
}
