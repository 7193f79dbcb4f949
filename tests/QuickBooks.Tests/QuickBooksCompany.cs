using System;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Xml.Linq;
using QuickBooksExample;
using QuickBooksOnline.Controllers;
using QuickBooksOnline.DTO;
using Xunit;

/// <summary>
/// The main company connected to QuickBooks Online as the README's set-up and the example do it: the SQL Server
/// stand-in with PelriNorPro loaded from LinqLayer/Schema, the web services host (Key Vault holding the client id and
/// secret, Intuit sign-in, QuickBooks Online) on free ports, the application settings pointing at them, and the
/// company's default accounts and items stored. Logs go to the temporary folder (XDG_CONFIG_HOME).
/// </summary>
public sealed class QuickBooksCompany : IDisposable
{
    private readonly SqlServer.TdsServer sql;
    private readonly WebServices.Host web;

    public string Folder { get; } = Path.Combine(Path.GetTempPath(), "quickbooks-tests-" + Guid.NewGuid().ToString("N"));
    public AccountSettingsDTO Settings { get; }

    public QuickBooksCompany()
    {
        Directory.CreateDirectory(Path.Combine(Folder, "config"));
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Folder, "config"));
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"));
        sql = SqlServer.TdsServer.Start(0, Path.Combine(Folder, "sql"));
        var schema = Path.Combine(RepositoryRoot(), "LinqLayer", "Schema");
        // PelriNorPro.sql first, the other areas' files, and quickbooks.sql after reports.sql
        foreach (var file in new[] { "PelriNorPro.sql" }.Concat(Directory.GetFiles(schema, "*.sql").Select(Path.GetFileName)
                     .Where(x => x != "PelriNorPro.sql" && x != "quickbooks.sql").OrderBy(x => x, StringComparer.Ordinal)).Concat(new[] { "quickbooks.sql" }))
            SqlServer.TdsServer.LoadSchema(sql.Port, "PelriNorPro", Path.Combine(schema, file));
        LinqLayer.Utility.ForceOverrideSQLConnectionString("Data Source=127.0.0.1," + sql.Port + ";Initial Catalog=PelriNorPro;User ID=sa;Password=sa");

        web = WebServices.Host.Start(0, Path.Combine(Folder, "web"));
        foreach (var secret in new[] { "QBOProdClientID", "QBOProdClientSecret" })
            using (var client = new WebClient())
            {
                client.Headers[HttpRequestHeader.Authorization] = "Bearer vault-owner";
                client.UploadString(web.BaseUrl + "keyvault/secrets/" + secret, "PUT", "{\"value\":\"" + secret.ToLower() + "-value\"}");
            }
        WriteAppSettings("AzureTenantID", Encrypted("tests-tenant"), "KeyVaultClientID", Encrypted("tests-client"),
            "KeyVaultClientSecret", Encrypted("tests-secret"), "KeyVaultURI", Encrypted(web.BaseUrl + "keyvault/"),
            "QBOProductionBaseUrl", web.BaseUrl + "qbo/", "IntuitOAuthUrl", web.BaseUrl + "intuit-oauth");

        QuickBooksOnline.Initialize.InitializeAll();
        Desktop.Connect();
        Settings = Desktop.ConfigureCompany("tests", new AccountController().GetAccountsAsync().Result, new TaxCodeController().GetAllItems().Result);
    }

    public string LogFile => Path.Combine(QuickBooksOnline.Helpers.Utility.GetPathToLogFileFolder(), QuickBooksOnline.Helpers.Constants.LOG_FILE);

    private static string Encrypted(string value) => QuickBooksOnline.Helpers.Utility.EncryptString(value);

    /// <summary>
    /// Writes what the host's App.config holds (the ports are only known now) into this test assembly's configuration
    /// file, and has it read again (Mono's RefreshSection does nothing, so its cached configuration is dropped).
    /// </summary>
    private static void WriteAppSettings(params string[] keysAndValues)
    {
        var file = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile;
        var config = File.Exists(file) ? XDocument.Load(file) : new XDocument(new XElement("configuration"));
        config.Root.Elements("appSettings").Remove();
        config.Root.AddFirst(new XElement("appSettings", Enumerable.Range(0, keysAndValues.Length / 2)
            .Select(i => new XElement("add", new XAttribute("key", keysAndValues[2 * i]), new XAttribute("value", keysAndValues[2 * i + 1])))));
        config.Save(file);
        ConfigurationManager.RefreshSection("appSettings");
        var system = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static)?.GetValue(null);
        system?.GetType().GetField("cfg", BindingFlags.NonPublic | BindingFlags.Instance)?.SetValue(system, null);
    }

    private static string RepositoryRoot()
    {
        var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
        while (!Directory.Exists(Path.Combine(dir.FullName, "LinqLayer", "Schema"))) dir = dir.Parent;
        return dir.FullName;
    }

    public void Dispose()
    {
        web.Dispose();
        sql.Dispose();
        Directory.Delete(Folder, true);
    }
}

[CollectionDefinition("QuickBooks")]
public class QuickBooksCollection : ICollectionFixture<QuickBooksCompany>
{
}
