using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Return Status Transaction Repository class for performing DB Layer Operations like Insert, Update and Delete on Return Status Transaction.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.IReturnStatusTransactionRepository" />
    public class ReturnStatusTransactionRepository : Repository<ReturnStatusTransaction, GenericDbContext>, IReturnStatusTransactionRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ReturnStatusTransactionRepository"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public ReturnStatusTransactionRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }
    }
}
