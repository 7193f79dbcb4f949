using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Tax Data Lookup Repository class for performing DB Layer Operations like Insert, Update and Delete on Tax Data Lookup.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.ITaxDataLookupRepository" />
    public class TaxDataLookupRepository : Repository<TaxDataLookup, GenericDbContext>, ITaxDataLookupRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TaxDataLookupRepository"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public TaxDataLookupRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }
    }
}
