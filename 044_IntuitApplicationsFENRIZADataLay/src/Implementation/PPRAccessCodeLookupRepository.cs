using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// PPR Access Code Details Repository class for performing DB Layer Operations like Insert, Update and Delete on PPR Access Code Lookup.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.IPPRAccessCodeLookupRepository" />
    public class PPRAccessCodeLookupRepository : Repository<PPRAccessCodeLookup, GenericDbContext>, IPPRAccessCodeLookupRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="PPRAccessCodeLookupRepository"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public PPRAccessCodeLookupRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }
    }
}
