// The repository interfaces the implementations and the database service register and inject:
// each names its entity and context and adds nothing to IRepository.
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.AppointmentDB
{
    public interface IAppointmentDetailRepository : IRepository<AppointmentDetail, AppointmentDbContext> { }
    public interface IAppointmentRepository : IRepository<Appointment, AppointmentDbContext> { }
    public interface IRecurringDetailRepository : IRepository<RecurringDetail, AppointmentDbContext> { }
    public interface IToDoRepository : IRepository<ToDo, AppointmentDbContext> { }
}
