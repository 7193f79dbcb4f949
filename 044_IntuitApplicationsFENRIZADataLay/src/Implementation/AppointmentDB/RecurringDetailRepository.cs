//USER ZONE ACTIVE


using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.AppointmentDB;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation.AppointmentDB
{
    /// <summary>
    /// This class implements IRecurringDetailRepository.
    /// </summary>
    public class RecurringDetailRepository : Repository<RecurringDetail, AppointmentDbContext>, IRecurringDetailRepository
    {
        /// <summary>
        /// This is a constructor which initializes the local dbContext object with a new instance of AppointmentDbContext (see base class)
        /// </summary>
        /// <param name="sqliteDB">Sqlite DB object</param>
        public RecurringDetailRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {
        }
    }
}
