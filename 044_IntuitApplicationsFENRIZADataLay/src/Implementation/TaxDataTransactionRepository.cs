using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Tax Data Transaction Repository class for performing DB Layer Operations like Insert, Update and Delete on Tax Data Transaction.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.ITaxDataTransactionRepository" />
    public class TaxDataTransactionRepository : Repository<TaxDataTransaction, GenericDbContext>, ITaxDataTransactionRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TaxDataTransactionRepository" /> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public TaxDataTransactionRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }
    }
}
