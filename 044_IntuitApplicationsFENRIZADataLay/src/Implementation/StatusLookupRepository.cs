using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{

    /// <summary>
    /// Status Lookup Repository class for performing DB Layer Operations like Insert, Update, Delete and Fetch on Status Lookup.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.IStatusLookupRepository" />
    public class StatusLookupRepository: Repository<StatusLookup,GenericDbContext>,IStatusLookupRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="StatusLookupRepository"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public StatusLookupRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {
           
        }
    }
}
