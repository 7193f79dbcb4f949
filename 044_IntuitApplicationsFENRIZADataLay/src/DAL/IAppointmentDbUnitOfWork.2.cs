using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;
using System.Data.Entity;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL
{
    /// <summary>
    /// The interface for AppointmentDbUnitOfWork(Member DB)
    /// </summary>
    public interface IAppointmentDbUnitOfWork
    {
        /// <summary>
        /// Gets the generic repository with model class as <see cref="AppointmentDetail"/>
        /// </summary>
        /// <value>AppointmentDetailRepository</value>
        GenericUoWRepository<AppointmentDetail> AppointmentDetailRepository { get; }

        /// <summary>
        /// Gets the generic repository with model class as <see cref="Appointment"/>
        /// </summary>
        /// <value>AppointmentRepository</value>
        GenericUoWRepository<Appointment> AppointmentRepository { get; }

        /// <summary>
        /// Gets the generic repository with model class as <see cref="RecurringDetail"/>
        /// </summary>
        /// <value>RecurringDetailRepository</value>
        GenericUoWRepository<RecurringDetail> RecurringDetailRepository { get; }

        /// <summary>
        /// Gets the generic repository with model class as <see cref="ToDo"/>
        /// </summary>
        /// <value>ToDoRepository</value>
        GenericUoWRepository<ToDo> ToDoRepository { get; }

        /// <summary>
        /// Saves the changes made in the current instance of <see cref="AppointmentEntities"/>
        /// </summary>
        void SaveChanges();

        /// <summary>
        /// To release the resources of the current instance of <see cref="AppointmentEntities"/>
        /// </summary>
        void Dispose();

        /// <summary>
        /// Begins the transaction for the current instance of <see cref="AppointmentEntities"/>
        /// </summary>
        /// <returns></returns>
        DbContextTransaction BeginTransaction();
    }
}
