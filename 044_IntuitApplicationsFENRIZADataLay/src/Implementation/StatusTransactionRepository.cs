using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Status Transaction Repository class for performing DB Layer Operations like Insert, Update and Delete on Status Transaction.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.IStatusTransactionRepository" />
    public class StatusTransactionRepository: Repository<StatusTransaction,GenericDbContext>,IStatusTransactionRepository
    {

        /// <summary>
        /// Initializes a new instance of the <see cref="StatusTransactionRepository"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public StatusTransactionRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {
           
        }

    }
}
