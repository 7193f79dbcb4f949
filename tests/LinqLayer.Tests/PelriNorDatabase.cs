using System;
using System.IO;
using System.Linq;
using Ninject;
using ServiceRegistryHelper;
using Xunit;

/// <summary>
/// The SQL Server stand-in on a free port with a PelriNorPro catalog loaded from LinqLayer/Schema, found by the
/// parts through the registry as the README set-up writes it (Mono's file registry, kept in the temporary folder),
/// and 020's kernel made of 045's and 050's modules.
/// </summary>
public sealed class PelriNorDatabase : IDisposable
{
    private readonly SqlServer.TdsServer server;

    public string Folder { get; } = Path.Combine(Path.GetTempPath(), "linqlayer-tests-" + Guid.NewGuid().ToString("N"));
    public IKernel Kernel { get; }

    public PelriNorDatabase()
    {
        Directory.CreateDirectory(Folder);
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"));
        server = SqlServer.TdsServer.Start(0, Folder);
        // as the README's set-up: PelriNorPro.sql first, then the files the other parts add to it
        var schema = Path.Combine(RepositoryRoot(), "LinqLayer", "Schema");
        SqlServer.TdsServer.LoadSchema(server.Port, "PelriNorPro", Path.Combine(schema, "PelriNorPro.sql"));
        foreach (var file in Directory.GetFiles(schema, "*.sql").Where(x => Path.GetFileName(x) != "PelriNorPro.sql").OrderBy(x => x))
            SqlServer.TdsServer.LoadSchema(server.Port, "PelriNorPro", file);
        RegistryHelper.UpdateOrAddConfig(new SQLConfig
        {
            Display = "PelriNor", Server = "127.0.0.1", Instance = "DORMETROSYSTEMS," + server.Port,
            Database = "PelriNorPro", User = "sa", Password = "sa"
        });
        Kernel = new StandardKernel();
        Kernel.Load(typeof(AlneBex.DAL.Composition.MainModule).Assembly, typeof(AlneBex.DMS.Composition.MainModule).Assembly);
    }

    public LinqLayer.PelriNorDataContext NewContext() => Kernel.Get<LinqLayer.PelriNorDataContext>();

    private static string RepositoryRoot()
    {
        var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
        while (!Directory.Exists(Path.Combine(dir.FullName, "LinqLayer", "Schema"))) dir = dir.Parent;
        return dir.FullName;
    }

    public void Dispose()
    {
        Kernel.Dispose();
        System.Data.SqlClient.SqlConnection.ClearAllPools();
        server.Dispose();
        Directory.Delete(Folder, true);
    }
}

[CollectionDefinition("PelriNor")]
public class PelriNorCollection : ICollectionFixture<PelriNorDatabase>
{
}
