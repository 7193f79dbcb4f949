using System.Data.Common;
using System.Linq;
using System.Data.Entity;
using System.Data.Entity.Infrastructure;
using System.Data.Entity.SqlServer;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    /// <summary>
    /// This class defines the DbConfiguration for Entity Framework to be used by the ProTax database API.
    /// </summary>
    public class ProTaxDbConfiguration : DbConfiguration
    {
        /// <summary>
        /// This method sets up the ProTaxDbConfiguration object.
        /// </summary>
        public ProTaxDbConfiguration()
        {
            // Connections without an explicit provider default to LocalDB.
            SetDefaultConnectionFactory(new LocalDbConnectionFactory("mssqllocaldb"));
            SetProviderServices("System.Data.SqlClient", SqlProviderServices.Instance);

            // Provider services are found by type name and created through reflection; First
            // throws if no type named SQLiteProviderServices exists in the SQLite EF6 assembly.
            var sqliteProviderType = typeof(System.Data.SQLite.EF6.SQLiteProviderFactory).Assembly.DefinedTypes.First(x => x.Name == "SQLiteProviderServices");
            var sqliteProvider = (System.Data.Entity.Core.Common.DbProviderServices)System.Activator.CreateInstance(sqliteProviderType);

            // The same provider instance is registered under both invariant names so either name
            // in a connection string resolves.
            SetProviderServices("System.Data.SQLite", sqliteProvider);
            SetProviderServices("System.Data.SQLite.EF6", sqliteProvider);
            SetProviderFactory("System.Data.SQLite.EF6", System.Data.SQLite.EF6.SQLiteProviderFactory.Instance);
            SetProviderFactory("System.Data.SQLite", System.Data.SQLite.SQLiteFactory.Instance);
            // The netstandard build of System.Data.SQLite (the one with a Linux library) does not
            // report its factory from a connection, so it is named here.
            SetProviderFactoryResolver(new SQLiteProviderFactoryResolver());
        }

        private class SQLiteProviderFactoryResolver : IDbProviderFactoryResolver
        {
            public DbProviderFactory ResolveProviderFactory(DbConnection connection)
            {
                return connection is System.Data.SQLite.SQLiteConnection ? System.Data.SQLite.SQLiteFactory.Instance : DbProviderFactories.GetFactory(connection);
            }
        }
    }
}
