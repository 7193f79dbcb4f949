using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Tax Law Lookup Repository class for performing DB Layer Operations like Insert, Update and Delete on Tax Law Lookup.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.ITaxLawLookupRepository" />
    public class TaxLawLookupRepository : Repository<TaxLawLookup, GenericDbContext>, ITaxLawLookupRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TaxLawLookupRepository"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public TaxLawLookupRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }
    }
}
