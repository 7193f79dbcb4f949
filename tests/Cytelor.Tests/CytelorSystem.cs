using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using Microsoft.Win32;
using ServiceRegistryHelper;
using Xunit;

/// <summary>
/// The cytelor service as the README starts it: the SQL Server and web stand-ins (portal REST API and
/// hub) in-process on free ports, the company's catalog loaded from LinqLayer/Schema with one employee,
/// one client and one invoice, the registry written as the set-up does (a private Mono registry), and
/// otSvcHost.exe run with mono from a folder of its own holding cytelor.otp (and otpnet.otp), until the
/// company's worker process reports its connections established.
/// </summary>
public sealed class CytelorSystem : IDisposable
{
    private static readonly string Bin = AppDomain.CurrentDomain.BaseDirectory;
    private readonly StringBuilder output = new StringBuilder();
    private readonly Process host;
    private readonly Process sql;

    public string Folder { get; } = Path.Combine(Path.GetTempPath(), "cytelor-tests-" + Guid.NewGuid().ToString("N"));
    public int SqlPort { get; } = WebServices.Host.FreePort();
    public WebServices.Host Web { get; }
    public int Account { get; } = new Random().Next(200000, 900000);
    public WebServices.PortalFirm Firm { get; }
    public string ConnectionString { get; }

    public CytelorSystem()
    {
        Directory.CreateDirectory(Folder);
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"));
        // The SQL stand-in runs as its own program, as the README starts it.
        sql = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, "SqlServer.exe") + "\" --port " + SqlPort + " --data \"" + Folder + "\"") { UseShellExecute = false });
        WaitFor(() => { try { using (new System.Net.Sockets.TcpClient("127.0.0.1", SqlPort)) return true; } catch (System.Net.Sockets.SocketException) { return false; } }, "the SQL stand-in", 30);
        var schema = Path.Combine(RepositoryRoot(), "LinqLayer", "Schema");
        SqlServer.TdsServer.LoadSchema(SqlPort, "PelriNorPro", Path.Combine(schema, "PelriNorPro.sql"));
        foreach (var file in Directory.GetFiles(schema, "*.sql").Where(x => Path.GetFileName(x) != "PelriNorPro.sql").OrderBy(x => x))
            SqlServer.TdsServer.LoadSchema(SqlPort, "PelriNorPro", file);
        ConnectionString = "Data Source=127.0.0.1," + SqlPort + ";Initial Catalog=PelriNorPro;User ID=sa;Password=sa";

        // The firm on the portal: its key, a staff user (1) and the client's user (2).
        Web = WebServices.Host.Start(0, Path.Combine(Folder, "web"));
        Firm = Web.Service<WebServices.PortalOne>().Firm(Account);
        Firm.Settings(WebServices.Json.Object(WebServices.Json.Str("api_key", "sample-portal-key")));
        Firm.Add("users", WebServices.Json.Object(WebServices.Json.Str("role", "staff"), WebServices.Json.Str("email", "ann@firm.example"), WebServices.Json.Str("password", "pw")));
        Firm.Add("users", WebServices.Json.Object(WebServices.Json.Str("role", "client"), WebServices.Json.Str("email", "carl@client.example")));
        Scalar("UPDATE tblMyCompanyInfo2 SET prodCode = @p0; UPDATE tblMyCompanyInfo SET fldCompanyName = @p1", Account, "Test Company " + Account);
        Execute("INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldEmailAddress, fldCurrentEmployee, fldPortalEmailAddress, fldPortalPassword, fldPortalUserID) VALUES (0, 'Ann', 'Staff', 'ann@firm.example', 1, 'ann@firm.example', 'pw', 1)",
            "INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs, fldEmailAddress, fldFEIN) VALUES (0, 1, 'Carl', 'Client', 'Client Co', 'Client Co', 'carl@client.example', '12-3456789')",
            "INSERT INTO ContactInformation (ContactID, PortalUserID) VALUES (1, 2)",
            "INSERT INTO tblInvoice (fldContactID, fldInvoiceDate, fldInvoiceAmount, fldInvoiceNumber) VALUES (1, '2026-12-01', 120.00, 1001)");

        RegistryHelper.UpdateOrAddConfig(new SQLConfig
        {
            Display = "PelriNor", Server = "127.0.0.1", Instance = "DORMETROSYSTEMS," + SqlPort, Database = "PelriNorPro",
            User = "sa", Password = "sa", Endpoint = Web.BaseUrl
        });
        using (var key = Registry.LocalMachine.CreateSubKey(@"Software\Dormetro\SecAttr"))
        {
            key.SetValue("ManagementHost", "127.0.0.1");
            key.SetValue("ApiSecurityKey", "00112233445566778899aabbccddeeff");
            key.Flush();
        }
        // Mono's file registry writes its files a while after a change: the host must find them written.
        using (var key = Registry.LocalMachine.OpenSubKey(@"Software\Dormetro\SecAttr\PelriNor"))
            key.Flush();

        var hostDir = Directory.CreateDirectory(Path.Combine(Folder, "host")).FullName;
        foreach (var file in Directory.GetFiles(Bin, "*.dll").Concat(new[] { "otSvcHost.exe", "cytelor.serverchild.exe", "cytelor.serverchild.exe.config" }.Select(x => Path.Combine(Bin, x))))
            File.Copy(file, Path.Combine(hostDir, Path.GetFileName(file)));
        File.Copy(Path.Combine(Bin, "cytelor.serverchild.exe"), Path.Combine(hostDir, "cytelor.otp"));
        File.Copy(Path.Combine(Bin, "otpnet.dll"), Path.Combine(hostDir, "otpnet.otp"));
        File.WriteAllText(Path.Combine(hostDir, "otSvcHost.exe.config"), "<configuration><appSettings>" +
            "<add key=\"UpdateServiceUrl\" value=\"" + Web.BaseUrl + "UpdateService/UpdateInfoAsp.asmx\" />" +
            "<add key=\"MessageProxyUrl\" value=\"" + Web.BaseUrl + "UpdateService/MessageProxy.asmx\" />" +
            "</appSettings></configuration>");

        var start = new ProcessStartInfo("mono", "otSvcHost.exe")
        {
            WorkingDirectory = hostDir, UseShellExecute = false,
            RedirectStandardInput = true, RedirectStandardOutput = true, RedirectStandardError = true
        };
        start.EnvironmentVariables["MONO_IOMAP"] = "all";
        start.EnvironmentVariables["MONO_REGISTRY_PATH"] = Path.Combine(Folder, "registry");
        host = Process.Start(start);
        host.OutputDataReceived += (s, e) => { lock (output) output.AppendLine(e.Data); };
        host.ErrorDataReceived += (s, e) => { lock (output) output.AppendLine(e.Data); };
        host.BeginOutputReadLine();
        host.BeginErrorReadLine();
        WaitFor(() => Output.Contains("pelrinor : Status Changed: ConnectionsEstablished"), "the company's worker to start");
    }

    /// <summary>What the host and its worker processes have written.</summary>
    public string Output { get { lock (output) return output.ToString(); } }

    /// <summary>The worker's API, on the relay address the portal gave it.</summary>
    public string ApiUrl => "http://127.0.0.1:" + Firm.RelayPort + "/cytelor/";

    public void WaitFor(Func<bool> condition, string what, int seconds = 60)
    {
        for (var i = 0; i < seconds * 10 && !condition(); i++) Thread.Sleep(100);
        Assert.True(condition(), "timed out waiting for " + what + "; host output:\n" + (host == null ? "" : Output));
    }

    public void Execute(params string[] statements)
    {
        using (var connection = new SqlConnection(ConnectionString))
        {
            connection.Open();
            foreach (var sql in statements)
                using (var command = new SqlCommand(sql, connection)) command.ExecuteNonQuery();
        }
    }

    /// <summary>Runs the SQL with the values as @p0, @p1, ...</summary>
    public object Scalar(string sql, params object[] values)
    {
        using (var connection = new SqlConnection(ConnectionString))
        using (var command = new SqlCommand(sql, connection))
        {
            for (var i = 0; i < values.Length; i++) command.Parameters.AddWithValue("@p" + i, values[i]);
            connection.Open();
            return command.ExecuteScalar();
        }
    }

    /// <summary>Puts a portal event on the firm's queue, as the portal does.</summary>
    public void Queue(string label, string body)
    {
        var factory = Microsoft.ServiceBus.Messaging.MessagingFactory.Create(new Uri("sb://portal" + Account + ".servicebus/"),
            Microsoft.ServiceBus.TokenProvider.CreateSharedAccessSignatureTokenProvider("portal"));
        factory.CreateQueueClient("events").SendAsync(new Microsoft.ServiceBus.Messaging.BrokeredMessage(body) { Label = label }).Wait();
    }

    private static string RepositoryRoot()
    {
        var dir = new DirectoryInfo(Bin);
        while (!Directory.Exists(Path.Combine(dir.FullName, "LinqLayer", "Schema"))) dir = dir.Parent;
        return dir.FullName;
    }

    public void Dispose()
    {
        // A key stops the host; it stops the plug-in, which stops the workers.
        var workers = System.Text.RegularExpressions.Regex.Matches(Output, @"Process created for \w+ with ID: (\d+)").Cast<System.Text.RegularExpressions.Match>().Select(m => int.Parse(m.Groups[1].Value)).ToList();
        try { host.StandardInput.WriteLine(); } catch (IOException) { }
        for (var i = 0; i < 600 && !host.HasExited && !Output.Contains("Services stopped."); i++) Thread.Sleep(100);
        if (!host.WaitForExit(5000)) host.Kill();
        foreach (var id in workers)
            try { Process.GetProcessById(id).Kill(); } catch (ArgumentException) { } catch (InvalidOperationException) { }
        Web.Dispose();
        sql.Kill();
        sql.WaitForExit();
        try { Directory.Delete(Folder, true); } catch (IOException) { }
        try { Directory.Delete(Path.Combine(Path.GetTempPath(), "servicebus", "portal" + Account + ".servicebus"), true); } catch (IOException) { }
    }
}

[CollectionDefinition("Cytelor")]
public class CytelorCollection : ICollectionFixture<CytelorSystem>
{
}
