//USER ZONE ACTIVE

using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;
using System;
using System.Data.Entity;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL
{
    /// <summary>
    /// Class for Unit Of Work
    /// </summary>
    public class AppointmentDbUnitOfWork : IAppointmentDbUnitOfWork, IDisposable
    {
        /// <summary>
        /// Resolved from DependencyInjector once, when the class is first initialized, and shared
        /// by every instance.
        /// </summary>
        private static IDbContextFactory _dbContextFactory = DependencyInjector.Resolve<IDbContextFactory>();

        /// <summary>
        /// The one context behind all four repositories, SaveChanges and BeginTransaction, so edits
        /// made through any repository are committed together.
        /// </summary>
        private AppointmentDbContext _dbContext;

        /// <summary>
        /// Each repository is created lazily by its property and then cached, and all of them wrap
        /// the same _dbContext.
        /// </summary>
        private GenericUoWRepository<Appointment> _appointmentRepository;
        private GenericUoWRepository<AppointmentDetail> _appointmentDetailRepository;
        private GenericUoWRepository<RecurringDetail> _recurringDetailRepository;
        private GenericUoWRepository<ToDo> _toDoRepository;

        private ISqliteDB _sqliteDB;

        /// <summary>
        /// Set by Dispose so that a second call does nothing.
        /// </summary>
        private bool _disposed = false;

        /// <summary>
        /// This is a constructor which initializes the local _dbContext variable with new context
        /// </summary>
        /// <param name="sqliteDB">Sqlite DB object</param>
        public AppointmentDbUnitOfWork(ISqliteDB sqliteDB)
        {
            _sqliteDB = sqliteDB;
            // The string constructor turns off lazy loading and the database initializer, so
            // related entities load only when a query asks for them.
            _dbContext = new AppointmentDbContext(_sqliteDB.ConnectionString);
        }

        /// <summary>
        /// This property returns AppointmentRepository
        /// </summary>
        public GenericUoWRepository<Appointment> AppointmentRepository
        {
            get
            {
                // The first access builds the repository and later accesses return that same
                // instance.
                if (this._appointmentRepository == null)
                    this._appointmentRepository = new GenericUoWRepository<Appointment>(_dbContext);
                return _appointmentRepository;
            }
        }

        /// <summary>
        /// This property returns AppointmentDetailRepository
        /// </summary>
        public GenericUoWRepository<AppointmentDetail> AppointmentDetailRepository
        {
            get
            {
                if (this._appointmentDetailRepository == null)
                    this._appointmentDetailRepository = new GenericUoWRepository<AppointmentDetail>(_dbContext);
                return _appointmentDetailRepository;
            }
        }

        /// <summary>
        /// This property returns RecurringDetailRepository
        /// </summary>
        public GenericUoWRepository<RecurringDetail> RecurringDetailRepository
        {
            get
            {
                if (this._recurringDetailRepository == null)
                    this._recurringDetailRepository = new GenericUoWRepository<RecurringDetail>(_dbContext);
                return _recurringDetailRepository;
            }
        }

        /// <summary>
        /// This property returns ToDoRepository
        /// </summary>
        public GenericUoWRepository<ToDo> ToDoRepository
        {
            get
            {
                if (this._toDoRepository == null)
                    this._toDoRepository = new GenericUoWRepository<ToDo>(_dbContext);
                return _toDoRepository;
            }
        }

        /// <summary>
        /// Method to save the changes
        /// </summary>
        public void SaveChanges()
        {
            // Saves every pending change tracked by the shared context, from any of the four
            // repositories, in one call.
            _dbContext.SaveChanges();
        }

        /// <summary>
        /// Method to begin the database transaction
        /// </summary>
        public DbContextTransaction BeginTransaction()
        {
            // The transaction runs on the context's own connection, and SaveChanges calls made
            // before it ends take part in it; the caller must commit or roll back and then dispose
            // it.
            return _dbContext.Database.BeginTransaction();
        }

        /// <summary>
        /// The context is disposed only when disposing is true; after the first call _disposed
        /// stays true and later calls skip the work.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!_disposed)
            {
                if (disposing)
                {
                    _dbContext?.Dispose();
                }
            }
            _disposed = true;
        }

        public void Dispose()
        {
            Dispose(true);
            // Tells the garbage collector not to run a finalizer for this object, because its
            // cleanup is already done.
            GC.SuppressFinalize(this);
        }
    }
}
