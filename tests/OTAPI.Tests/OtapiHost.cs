using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Threading;
using Microsoft.Win32;
using Newtonsoft.Json.Linq;
using Xunit;

/// <summary>
/// What the README's set-up gives the service: the SQL Server stand-in with LinqLayer's schema and a mobile-enabled
/// employee, the web stand-ins (the company authentication server and APX), the registry values that point the
/// parts at the database; then 020 runs as the README starts it (mono-service), with 048 in its folder.
/// </summary>
public sealed class OtapiHost : IDisposable
{
    public const string Email = "sam@sample-company.example", Password = "secret";
    private readonly SqlServer.TdsServer sql;
    private readonly Process service;
    private readonly string folder = Path.Combine(Path.GetTempPath(), "otapi-tests-" + Guid.NewGuid().ToString("N"));

    public WebServices.Host Web { get; }
    public string BaseUrl { get; }

    public OtapiHost()
    {
        Directory.CreateDirectory(folder);
        sql = SqlServer.TdsServer.Start(0, Path.Combine(folder, "sql"));
        Web = WebServices.Host.Start(0, Path.Combine(folder, "web"));
        string root = AppDomain.CurrentDomain.BaseDirectory;
        while (!Directory.Exists(Path.Combine(root, "048_OTAPIModule"))) root = Path.GetDirectoryName(root.TrimEnd('/'));
        var schema = Path.Combine(root, "LinqLayer", "Schema");
        foreach (var file in Directory.GetFiles(schema, "*.sql").OrderBy(f => Path.GetFileName(f) != "PelriNorPro.sql").ThenBy(f => f))
        {
            try { SqlServer.TdsServer.LoadSchema(sql.Port, "PelriNorPro", file); }
            catch (SqlException) { }   // another area's file that repeats what an earlier one made
        }
        Sql("INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldEmailAddress, fldPassword, fldMobileEnabled, fldCurrentEmployee) VALUES (0, 'Sam', 'Staff', @p0, @p1, 1, 1)", Email, Password);
        Sql("UPDATE tblMyCompanyInfo2 SET fldAPXURL = @p0 WHERE fldCompanyID = 0", Web.BaseUrl + "apx/");

        var registry = Path.Combine(folder, "registry");
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registry);
        using (var key = Registry.LocalMachine.CreateSubKey(@"Software\Dormetro\SecAttr\PelriNor"))
        {
            key.SetValue("SQLServer", "127.0.0.1");
            key.SetValue("Instance", "DORMETROSYSTEMS," + sql.Port);
            key.SetValue("Database", "PelriNorPro");
            key.SetValue("SQLUser", "sa");
            key.SetValue("SQLPass", "sa");
        }

        // 020's build folder, with the module's files that it lacks (048 is a plug-in loaded from that folder).
        var bin = Path.Combine(folder, "service");
        Directory.CreateDirectory(bin);
        foreach (var build in new[] { "020_AlneBexService", "048_OTAPIModule" })
            foreach (var file in Directory.GetFiles(Path.Combine(root, build, "src", "bin", "Debug")))
                if (!File.Exists(Path.Combine(bin, Path.GetFileName(file))))
                    File.Copy(file, Path.Combine(bin, Path.GetFileName(file)));
        var config = Path.Combine(bin, "AlneBex.Service.exe.config");
        File.WriteAllText(config, File.ReadAllText(config).Replace("http://127.0.0.1:8095/", Web.BaseUrl));
        var info = new ProcessStartInfo("mono-service", "--debug -l:service.lock -d:. AlneBex.Service.exe") { WorkingDirectory = bin, UseShellExecute = false };
        info.EnvironmentVariables["MONO_REGISTRY_PATH"] = registry;
        info.EnvironmentVariables["MONO_IOMAP"] = "all";
        service = Process.Start(info);

        // The relay address the authentication server gives the company.
        var resources = JObject.Parse(Send("POST", Web.BaseUrl + "api/access/authenticate", null,
            new JObject { ["CId"] = "100001", ["CompanyName"] = "Sample Company" }).Body);
        BaseUrl = $"http://{resources["RelayNamespace"]}/{resources["RelayResources"][0]["ResourceName"]}/otapi/";
        for (var deadline = DateTime.Now.AddSeconds(90); Call("GET", "active").Status != HttpStatusCode.OK; Thread.Sleep(500))
            Assert.True(DateTime.Now < deadline, "the service did not answer on its relay");
    }

    /// <summary>Runs SQL on the service's database, its values given as @p0, @p1, ...</summary>
    public object Sql(string text, params object[] values)
    {
        using (var connection = new SqlConnection($"Data Source=127.0.0.1,{sql.Port};Initial Catalog=PelriNorPro;User ID=sa;Password=sa"))
        using (var command = new SqlCommand(text, connection))
        {
            for (int i = 0; i < values.Length; i++) command.Parameters.AddWithValue("@p" + i, values[i]);
            connection.Open();
            return command.ExecuteScalar();
        }
    }

    /// <summary>Signs in as the mobile employee.</summary>
    public string Login()
    {
        var answer = Call("POST", "authenticate", null, new JObject { ["EmailAddress"] = Email, ["Password"] = Password, ["AccountNumber"] = "A-1" });
        Assert.True(answer.Status == HttpStatusCode.OK, "sign-in: " + answer.Status + " " + answer.Body);
        return (string)JObject.Parse(answer.Body)["Token"];
    }

    /// <summary>A request to the module's route (below otapi/), with the token when given.</summary>
    public (HttpStatusCode Status, string Body) Call(string method, string path, string token = null, JToken body = null)
    {
        return Send(method, BaseUrl + path, token, body);
    }

    /// <summary>A request to any URL (the stand-ins' too).</summary>
    public static (HttpStatusCode Status, string Body) Send(string method, string url, string token, JToken body)
    {
        using (var client = new HttpClient())
        using (var request = new HttpRequestMessage(new HttpMethod(method), url))
        {
            request.Headers.Add("Accept", "application/json");
            if (token != null) request.Headers.Add("AdditionalAuthHeader", "Bearer " + token);
            if (body != null) request.Content = new StringContent(body.ToString(), Encoding.UTF8, "application/json");
            try
            {
                var response = client.SendAsync(request).Result;
                return (response.StatusCode, response.Content.ReadAsStringAsync().Result);
            }
            catch (AggregateException e)
            {
                return (0, e.InnerException.Message);   // no answer (the service not up yet)
            }
        }
    }

    public void Dispose()
    {
        if (!service.HasExited)
        {
            using (var kill = Process.Start("kill", "-TERM " + service.Id)) kill.WaitForExit();
            if (!service.WaitForExit(20000)) service.Kill();
        }
        Web.Dispose();
        sql.Dispose();
        try { Directory.Delete(folder, true); } catch (IOException) { }
    }
}

[CollectionDefinition("OTAPI")]
public class OtapiCollection : ICollectionFixture<OtapiHost>
{
}
