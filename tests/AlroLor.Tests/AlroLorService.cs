using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Threading;
using AlroLor.Module;
using Microsoft.Exchange.WebServices.Data;
using Ninject;
using Xunit;

/// <summary>
/// The module as 020 hosts it: 049's kernel over every assembly of the folder (045, 050, 024, 051, AlneBex.Jobs), on
/// the SQL Server stand-in with LinqLayer's schema, and the Exchange stand-in's mailbox store in a temporary folder
/// that the employees' server address names.
/// </summary>
public sealed class AlroLorService : IDisposable
{
    private readonly PelriNorDatabase database = new PelriNorDatabase();
    private int logins;

    public AlroLorService()
    {
        // The service's trace lines (IXTEVEX_Logs/AlroLor.Module.txt) as the README's set-up turns them on.
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"Software\Dormetro\SecAttr\PelriNor").SetValue("IXTEVEXDebuggingEnabled", 1);
        Store = Path.Combine(database.Folder, "exchange");
        Directory.CreateDirectory(Store);
        // The company's "(Unspecified)" contact, which items of no known contact are filed under.
        Scalar("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName, fldPrintAs) VALUES (0, 1, '(Unspecified)', '(Unspecified)')");
        // An event type, the one appointments taken from Exchange get.
        Scalar("INSERT INTO valTblScheduleColor (fldScheduleColorDescription) VALUES ('Meeting')");
    }

    /// <summary>A service's kernel of its own (its own job queue and scheduler), as each start of 020 builds one.</summary>
    public IKernel NewKernel() => AlneBex.Bootstrapper.AlneBexBootstrapper.Initialize();
    public string Store { get; }

    /// <summary>A mailbox of the Exchange stand-in and a current employee whose login it is, with the settings given.</summary>
    public int AddEmployee(out string login, string password = "secret", string storedPassword = null, string contactSettings = null,
        string calendarSettings = null, string mailSettings = null, string taskSettings = null)
    {
        login = $"user{++logins}@example.test";
        Directory.CreateDirectory(Path.Combine(Store, login));
        File.WriteAllText(Path.Combine(Store, login, "password"), password);
        return (int)Scalar(@"INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldCurrentEmployee, fldExchangeUserLogin, fldExchangeUserPassword,
                fldExchangeServerURL, fldExchangeContactSettings, fldExchangeCalendarSettings, fldExchangeMailSettings, fldExchangeTaskSettings)
            VALUES (0, 'Jane', @login, 1, @login, @password, @url, @contact, @calendar, @mail, @task); SELECT CAST(SCOPE_IDENTITY() AS int)",
            ("@login", login), ("@password", storedPassword ?? password), ("@url", new Uri(Store).AbsoluteUri), ("@contact", contactSettings),
            ("@calendar", calendarSettings), ("@mail", mailSettings), ("@task", taskSettings));
    }

    public ExchangeService Mailbox(string login)
    {
        return new ExchangeService(ExchangeVersion.Exchange2007_SP1) { Url = new Uri(Store), Credentials = new WebCredentials(login, File.ReadAllText(Path.Combine(Store, login, "password"))) };
    }

    public object Scalar(string sql, params (string, object)[] parameters)
    {
        using (var connection = new SqlConnection(LinqLayer.Utility.GetSQLConnectionString()))
        using (var command = new SqlCommand(sql, connection))
        {
            foreach (var (name, value) in parameters)
                command.Parameters.AddWithValue(name, value ?? DBNull.Value);
            connection.Open();
            return command.ExecuteScalar();
        }
    }

    /// <summary>Waits (up to a minute) until the condition holds, as the jobs run on their own.</summary>
    public static void WaitFor(Func<bool> condition, string what)
    {
        var deadline = DateTime.Now.AddMinutes(1);
        while (true)
        {
            try { if (condition()) return; } catch (Exception) when (DateTime.Now < deadline) { }
            Assert.True(DateTime.Now < deadline, "timed out waiting for " + what);
            Thread.Sleep(500);
        }
    }

    public void Dispose()
    {
        // A job that the last test's module stopped may still be finishing a run in the folder.
        try { database.Dispose(); }
        catch (IOException) { Thread.Sleep(3000); Directory.Delete(database.Folder, true); }
    }
}

[CollectionDefinition("AlroLor")]
public class AlroLorCollection : ICollectionFixture<AlroLorService>
{
}
