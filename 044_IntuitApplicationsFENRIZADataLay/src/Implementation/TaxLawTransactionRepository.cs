using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Tax Law Transaction Repository class for performing DB Layer Operations like Insert, Update and Delete on Tax Law transaction.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.ITaxLawTransactionRepository" />
    public class TaxLawTransactionRepository : Repository<TaxLawTransaction, GenericDbContext>, ITaxLawTransactionRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TaxLawTransactionRepository"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public TaxLawTransactionRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }
    }
}
