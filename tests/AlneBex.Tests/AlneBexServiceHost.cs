using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Net.Http;
using System.Threading;
using Ninject;
using Xunit;

/// <summary>
/// What the README's set-up gives the service: the SQL Server stand-in with the PelriNorPro schema, the web
/// stand-ins (the company authentication server among them), and the registry values that point 045 at the
/// database. Each service instance runs as the README starts it (mono-service, from a copy of its build
/// folder whose config names this authentication server), with a module of the test's own beside it.
/// </summary>
public sealed class AlneBexServiceHost : IDisposable
{
    public const string CId = "100001";
    public const string Company = "Sample Company";
    private readonly SqlServer.TdsServer sql;
    private readonly List<ServiceInstance> instances = new List<ServiceInstance>();
    private int catalogs;

    public string Folder { get; } = Path.Combine(Path.GetTempPath(), "alnebex-tests-" + Guid.NewGuid().ToString("N"));
    public WebServices.Host Web { get; }
    public static string Root { get; } = FindRoot();

    public AlneBexServiceHost()
    {
        Directory.CreateDirectory(Folder);
        sql = SqlServer.TdsServer.Start(0, Path.Combine(Folder, "sql"));
        Web = WebServices.Host.Start(0, Path.Combine(Folder, "web"));

        // 024's requests read the server's address from the program's settings, as the service's do: the
        // settings Mono's ConfigurationManager has loaded for this process get it.
        var system = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
        var config = (Configuration)system.GetType().GetProperty("Configuration", BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance).GetValue(system);
        config.AppSettings.Settings.Remove("AuthenticationBaseUri");
        config.AppSettings.Settings.Add("AuthenticationBaseUri", Web.BaseUrl);

        Main = Start(Company);
    }

    /// <summary>The instance of the sample company, started once for the tests that only talk to it.</summary>
    public ServiceInstance Main { get; }

    /// <summary>A service instance over a catalog of its own, whose company bears the name given.</summary>
    public ServiceInstance Start(string company)
    {
        string catalog = "PelriNorPro" + (++catalogs);
        var schema = Path.Combine(Root, "LinqLayer", "Schema");
        SqlServer.TdsServer.LoadSchema(sql.Port, catalog, Path.Combine(schema, "PelriNorPro.sql"));
        foreach (var file in Directory.GetFiles(schema, "*.sql").Where(f => Path.GetFileName(f) != "PelriNorPro.sql").OrderBy(f => f))
            SqlServer.TdsServer.LoadSchema(sql.Port, catalog, file);
        using (var connection = new SqlConnection($"Data Source=127.0.0.1,{sql.Port};Initial Catalog={catalog};User ID=sa;Password=sa"))
        using (var command = new SqlCommand("UPDATE tblMyCompanyInfo SET fldCompanyName = @name WHERE fldCompanyID = 0", connection))
        {
            connection.Open();
            command.Parameters.AddWithValue("@name", company);
            command.ExecuteNonQuery();
        }

        var instance = new ServiceInstance(Path.Combine(Folder, catalog), company);
        instances.Add(instance);
        instance.Launch(Web.BaseUrl, $@"var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@""Software\Dormetro\SecAttr\PelriNor"");
k.SetValue(""SQLServer"", ""127.0.0.1""); k.SetValue(""Instance"", ""DORMETROSYSTEMS,{sql.Port}""); k.SetValue(""Database"", ""{catalog}"");
k.SetValue(""SQLUser"", ""sa""); k.SetValue(""SQLPass"", ""sa"");");
        return instance;
    }

    /// <summary>The company's resources as 024 fetches them from the authentication server.</summary>
    public static AlneBex.Client.Azure.IAzureResources Resources(string company)
    {
        var kernel = new Ninject.StandardKernel();
        kernel.Load(typeof(AlneBex.Client.Composition.MainModule).Assembly);
        AlneBex.Bootstrapper.AlneBexBootstrapper.ConfigureLogger(kernel);
        AlneBex.Bootstrapper.AlneBexBootstrapper.ConfigureMapper(kernel);
        var auth = kernel.Get<AlneBex.Client.Authentication.IAuthClient>();
        auth.Initialize(new AlneBex.Client.Configuration.CompanyConfiguration { CId = CId, CompanyName = company });
        var resources = kernel.Get<AlneBex.Client.Azure.IAzureResources>();
        resources.Initialize(auth);
        resources.AuthenticateAsync().Wait();
        return resources;
    }

    private static string FindRoot()
    {
        var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
        while (!Directory.Exists(Path.Combine(dir.FullName, "020_AlneBexService"))) dir = dir.Parent;
        return dir.FullName;
    }

    public void Dispose()
    {
        foreach (var instance in instances) instance.Dispose();
        Web.Dispose();
        sql.Dispose();
        try { Directory.Delete(Folder, true); } catch (IOException) { }
    }
}

public sealed class ServiceInstance : IDisposable
{
    private const string ModuleSource = @"
public class TestModule : AlneBex.Client.Initialization.IXTEVEXModuleInitializer
{
    private static void Note(string what) { System.IO.File.AppendAllText(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, ""module.log""), what + ""\n""); }
    public override void Initialize() { Note(""initialized""); }
    public override void Uninitialize() { Note(""uninitialized""); }
}";
    private Process process;

    public ServiceInstance(string folder, string company)
    {
        Folder = folder;
        Company = company;
    }

    public string Folder { get; }
    public string Company { get; }
    public string ModuleLog => Path.Combine(Folder, "module.log");
    public DateTime Launched { get; private set; }
    public bool HasExited => process.WaitForExit(0);

    public void Launch(string authenticationBaseUri, string registryScript)
    {
        var build = Path.Combine(AlneBexServiceHost.Root, "020_AlneBexService", "src", "bin", "Debug");
        Directory.CreateDirectory(Folder);
        foreach (var file in Directory.GetFiles(build))
            File.Copy(file, Path.Combine(Folder, Path.GetFileName(file)));
        var config = Path.Combine(Folder, "AlneBex.Service.exe.config");
        File.WriteAllText(config, File.ReadAllText(config).Replace("http://127.0.0.1:8095/", authenticationBaseUri));
        File.WriteAllText(Path.Combine(Folder, "TestModule.cs"), ModuleSource);

        Run("mcs", "-target:library -r:AlneBex.Client.dll -out:TestModule.dll TestModule.cs");
        Run("csharp", "-e '" + registryScript.Replace("\n", " ") + "'");
        Launched = DateTime.Now;
        process = Process.Start(Info("mono-service", "--debug -l:service.lock -d:. AlneBex.Service.exe"));
    }

    private ProcessStartInfo Info(string file, string arguments)
    {
        var info = new ProcessStartInfo(file, arguments) { WorkingDirectory = Folder, UseShellExecute = false };
        info.EnvironmentVariables["MONO_REGISTRY_PATH"] = Path.Combine(Folder, "registry");
        info.EnvironmentVariables["MONO_IOMAP"] = "all";
        return info;
    }

    private void Run(string file, string arguments)
    {
        using (var p = Process.Start(Info(file, arguments)))
        {
            p.WaitForExit();
            Assert.Equal(0, p.ExitCode);
        }
    }

    /// <summary>GET on the company's relay (its address as the authentication server hands it out).</summary>
    public string Get(string path)
    {
        using (var client = new HttpClient())
        {
            var uri = RelayUri(path);
            var deadline = DateTime.Now.AddSeconds(60);
            while (true)
            {
                try { return client.GetStringAsync(uri).Result; }
                catch (AggregateException) when (DateTime.Now < deadline) { Thread.Sleep(500); }
            }
        }
    }

    public Uri RelayUri(string path)
    {
        using (var http = new AlneBex.Client.Http.HttpService())
        {
            var resources = http.PostAsync(new AlneBex.ServiceModel.Authentication.AuthRequest { CId = AlneBexServiceHost.CId, CompanyName = Company }).Result;
            return new Uri($"http://{resources.RelayNamespace}/{resources.RelayResources[0].ResourceName}/{path}");
        }
    }

    public bool WaitForExit(int milliseconds) => process.WaitForExit(milliseconds);

    /// <summary>Stops the service as the system does: SIGTERM to mono-service.</summary>
    public void Terminate()
    {
        using (var kill = Process.Start("kill", "-TERM " + process.Id)) kill.WaitForExit();
    }

    public void Dispose()
    {
        if (process == null || HasExited) return;
        Terminate();
        if (!process.WaitForExit(20000)) process.Kill();
    }
}

[CollectionDefinition("AlneBexService")]
public class AlneBexServiceCollection : ICollectionFixture<AlneBexServiceHost>
{
}
