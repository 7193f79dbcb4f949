using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// PPR Access Code Transaction Repository class for performing DB Layer Operations like Insert, Update and Delete on PPR Access Code Transaction.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.IPPRAccessCodeTransactionRepository" />
    public class PPRAccessCodeTransactionRepository : Repository<PPRAccessCodeTransaction, GenericDbContext>, IPPRAccessCodeTransactionRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="PPRAccessCodeTransactionRepository"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public PPRAccessCodeTransactionRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }
    }
}
