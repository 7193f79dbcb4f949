//USER ZONE ACTIVE

using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;
using System.Data.Entity;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL
{
    /// <summary>
    /// Interface for Unit Of Work
    /// </summary>
    public interface IAppointmentDbUnitOfWork
    {
        /// <summary>
        /// All repositories defined in the Unit Of Work class
        /// </summary>
        Implementation.GenericUoWRepository<Appointment> AppointmentRepository { get; }
        /// <summary>
        /// Each repository shares the unit of work's single context, so SaveChanges commits changes
        /// from all four together.
        /// </summary>
        Implementation.GenericUoWRepository<AppointmentDetail> AppointmentDetailRepository { get; }
        Implementation.GenericUoWRepository<RecurringDetail> RecurringDetailRepository { get; }
        Implementation.GenericUoWRepository<ToDo> ToDoRepository { get; }

        /// <summary>
        /// Method to save the changes
        /// </summary>
        void SaveChanges();

        void Dispose();

        /// <summary>
        /// Method to begin the database transaction
        /// </summary>
        DbContextTransaction BeginTransaction();
    }
}
