/*
 * Provides the FENRIZA data layer's service factories, the e-filing payment storage and the
 * database health helpers over the shared SqliteDB object. The service getters register concrete
 * types in DependencyInjector on every call and then resolve the requested service from it. The
 * EfFbar, EfEstimatedPayment and EfOtherPayment members upsert and look up rows keyed by
 * Efilingtype. Each public member opens and disposes its own context, while each private overload
 * works inside a context the caller owns. The exception helpers walk an exception's InnerException
 * chain to spot SQLite corruption or access failures, and the corruption path rebuilds the
 * database file.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Data.SQLite;
using System.Globalization;
using System.Data.Entity;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation.AppointmentDB;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.AppointmentDB;
using Intuit.Applications.ProSeries.AvengerReports.Models;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
	public partial class SqliteDataLayer : IDataLayer
	{
        #region 1.0 Service Provider Implementation

        #region 1.1 Appoinments Services

        public IAppointmentManagerServices GetAppointmentManagerServices()
		{
			// The context factory is registered and resolved first because each repository below
			// receives it as a constructor argument.
			DependencyInjector.Register<IDbContextFactory, DbContextFactory>(false);
			var dbContextFactory = DependencyInjector.Resolve<IDbContextFactory>();

			// Each repository is built from the same factory and the SqliteDB instance, and all of
			// them are registered before the Resolve call at the end.
			DependencyInjector.RegisterWithConstructorInjection<IAppointmentRepository, AppointmentRepository>(false,dbContextFactory, SqliteDB);
			DependencyInjector.RegisterWithConstructorInjection<IAppointmentDetailRepository, AppointmentDetailRepository>(false, dbContextFactory, SqliteDB);
			DependencyInjector.RegisterWithConstructorInjection<IRecurringDetailRepository, RecurringDetailRepository>(false, dbContextFactory, SqliteDB);
			DependencyInjector.RegisterWithConstructorInjection<IToDoRepository, ToDoRepository>(false, dbContextFactory, SqliteDB);
			DependencyInjector.RegisterWithConstructorInjection<IAppointmentDbUnitOfWork, AppointmentDbUnitOfWork>(false, SqliteDB);
			return DependencyInjector.Resolve<IAppointmentManagerServices>();
		}

		#endregion

		#region 1.2 Core Services

		/// <summary>
		/// Repository registration has to run before Resolve, so the core services are built
		/// against the current SqliteDB.
		/// </summary>
		public ICoreServices GetCoreServices()
		{
			RegisterGenericDbContextRepositories();
            return DependencyInjector.Resolve<ICoreServices>();
		}
        #endregion
        #endregion

        #region 2.0 Custom Implementation

        #region 2.1 EfFbar
        /// <summary>
        /// Inserts a row, or updates the existing one when a row with the same Efilingtype is
        /// found, so each Efilingtype keeps one row.
        /// </summary>
        public EfFbar AddNewEfFbar(EfFbar efFbar)
        {
            using (var context = SqliteDB.GetEntities())
            {
                // SingleOrDefault returns null when nothing matches and throws
                // InvalidOperationException if more than one row shares the Efilingtype.
                var efFbarResult = context.EfFbars.Where(e => e.Efilingtype == efFbar.Efilingtype).SingleOrDefault();
                    if (efFbarResult != null)
                    {
                    // The stored Id is copied onto the incoming object before SetValues, so the
                    // tracked entity's key is not changed; Entity Framework rejects changes to a
                    // key property.
                    efFbar.Id = efFbarResult.Id;
                    // SetValues copies every scalar value of the incoming object onto the tracked
                    // row, so the incoming values replace the stored ones, not just fill in gaps.
                    // The caller's own object is returned, not the tracked entity.
                    context.Entry(efFbarResult).CurrentValues.SetValues(efFbar);
                        context.SaveChanges();
                        return efFbar;
                    }

                // The insert path returns whatever DbSet.Add returns, and it is saved right away.
                var result = context.EfFbars.Add(efFbar);
                context.SaveChanges();
                return result;
            }
        }

        /// <summary>
        /// Same upsert as the public overload, but it saves through the caller's context and leaves
        /// disposal to the caller.
        /// </summary>
        private EfFbar AddNewEfFbar(Entities context, EfFbar efFbar)
        {
            var efFbarResult = context.EfFbars.Where(e => e.Efilingtype == efFbar.Efilingtype).SingleOrDefault();
            if (efFbarResult != null)
            {
                efFbar.Id = efFbarResult.Id;
                context.Entry(efFbarResult).CurrentValues.SetValues(efFbar);
                context.SaveChanges();
                return efFbar;
            }

            var result = context.EfFbars.Add(efFbar);
            context.SaveChanges();
            return result;
        }


        /// <summary>
        /// The entity is returned after its context has been disposed, so only its loaded scalar
        /// values should be relied on.
        /// </summary>
        public EfFbar GetEfFbarByEFilingTypeId(long efilingTypeId)
        {
            using (var _context = SqliteDB.GetEntities())
            {
                return _context.EfFbars.Where(e => e.Efilingtype == efilingTypeId).SingleOrDefault();
            }
        }

        /// <summary>
        /// Runs the same lookup inside the caller's context, so the result stays tracked by that
        /// context.
        /// </summary>
        private EfFbar GetEfFbarByEFilingTypeId(Entities context, long efilingTypeId)
        {
            return context.EfFbars.Where(e => e.Efilingtype == efilingTypeId).SingleOrDefault();
        }

        /// <summary>
        /// Only marks the rows for removal; nothing is deleted until the caller calls SaveChanges
        /// on the same context.
        /// </summary>
        private void DeleteEfFbar(Entities context, IQueryable<EfFbar> fFbars)
        {
            // Any runs the query against the database once, so an empty query skips RemoveRange.
            if (fFbars.Any())
            {
                context.EfFbars.RemoveRange(fFbars);
            }
        }
        #endregion

        #region 2.2 EfEstimatedPayment
        /// <summary>
        /// Upsert keyed by Efilingtype with the same rules as AddNewEfFbar: an existing row is
        /// overwritten with all incoming values and keeps its Id.
        /// </summary>
        public EfEstimatedPayment AddNewEfEstimatedPayment(EfEstimatedPayment efEstimatedPayment)
        {
            using (var context = SqliteDB.GetEntities())
            {
                var efEstimatedPaymentResult = context.EfEstimatedPayments.Where(e => e.Efilingtype == efEstimatedPayment.Efilingtype).SingleOrDefault();
                if (efEstimatedPaymentResult != null)
                {
                    efEstimatedPayment.Id = efEstimatedPaymentResult.Id;
                    context.Entry(efEstimatedPaymentResult).CurrentValues.SetValues(efEstimatedPayment);
                    context.SaveChanges();
                    return efEstimatedPayment;
                }
                var result = context.EfEstimatedPayments.Add(efEstimatedPayment);
                context.SaveChanges();
                return result;
            }
        }

        /// <summary>
        /// Context-sharing variant; it calls SaveChanges on the caller's context, which also saves
        /// any other changes pending there.
        /// </summary>
        private EfEstimatedPayment AddNewEfEstimatedPayment(Entities context, EfEstimatedPayment efEstimatedPayment)
        {
            var efEstimatedPaymentResult = context.EfEstimatedPayments.Where(e => e.Efilingtype == efEstimatedPayment.Efilingtype).SingleOrDefault();
            if (efEstimatedPaymentResult != null)
            {
                efEstimatedPayment.Id = efEstimatedPaymentResult.Id;
                context.Entry(efEstimatedPaymentResult).CurrentValues.SetValues(efEstimatedPayment);
                context.SaveChanges();
                return efEstimatedPayment;
            }
            var result = context.EfEstimatedPayments.Add(efEstimatedPayment);
            context.SaveChanges();
            return result;
        }

        /// <summary>
        /// Opens a short-lived context; throws if several rows share the Efilingtype.
        /// </summary>
        public EfEstimatedPayment GetEfEstimatedPaymentByEFilingTypeId(long efilingTypeId)
        {
            using (var _context = SqliteDB.GetEntities())
            {
                return _context.EfEstimatedPayments.Where(e => e.Efilingtype == efilingTypeId).SingleOrDefault();
            }
        }

        private EfEstimatedPayment GetEfEstimatedPaymentByEFilingTypeId(Entities context, long efilingTypeId)
        {
            return context.EfEstimatedPayments.Where(e => e.Efilingtype == efilingTypeId).SingleOrDefault();
        }

        /// <summary>
        /// Marks rows for deletion without saving; the caller must call SaveChanges.
        /// </summary>
        private void DeleteEfEstimatedPayment(Entities context, IQueryable<EfEstimatedPayment> efEstimatedPayments)
        {
            if (efEstimatedPayments.Any())
            {
                context.EfEstimatedPayments.RemoveRange(efEstimatedPayments);
            }
        }
        /// <summary>
        /// Same pattern as the other delete helpers: the removal only takes effect when the caller
        /// saves the context.
        /// </summary>
        private void DeleteEfOtherPayment(Entities context, IQueryable<EfOtherPayment> efOtherPayments)
        {
            if (efOtherPayments.Any())
            {
                context.EfOtherPayments.RemoveRange(efOtherPayments);
            }
        }
        #endregion
        #region 2.3 EfOtherPayment
        /// <summary>
        /// Upsert for other payments, keyed by Efilingtype; an existing row takes the incoming
        /// values, including the copied Id.
        /// </summary>
        public EfOtherPayment AddNewEfOtherPayment(EfOtherPayment efOtherPayment)
        {
            using (var context = SqliteDB.GetEntities())
            {
                var efOtherPaymentResult = context.EfOtherPayments.Where(e => e.Efilingtype == efOtherPayment.Efilingtype).SingleOrDefault();
                if (efOtherPaymentResult != null)
                {
                    efOtherPayment.Id = efOtherPaymentResult.Id;
                    context.Entry(efOtherPaymentResult).CurrentValues.SetValues(efOtherPayment);
                    context.SaveChanges();
                    return efOtherPayment;
                }
                var result = context.EfOtherPayments.Add(efOtherPayment);
                context.SaveChanges();
                return result;
            }
        }

        /// <summary>
        /// Works inside the caller's context and saves immediately, so earlier pending changes in
        /// that context are written too.
        /// </summary>
        private EfOtherPayment AddNewEfOtherPayment(Entities context, EfOtherPayment efOtherPayment)
        {
            var efOtherPaymentResult = context.EfOtherPayments.Where(e => e.Efilingtype == efOtherPayment.Efilingtype).SingleOrDefault();
            if (efOtherPaymentResult != null)
            {
                efOtherPayment.Id = efOtherPaymentResult.Id;
                context.Entry(efOtherPaymentResult).CurrentValues.SetValues(efOtherPayment);
                context.SaveChanges();
                return efOtherPayment;
            }
            var result = context.EfOtherPayments.Add(efOtherPayment);
            context.SaveChanges();
            return result;
        }

        /// <summary>
        /// Returns null when no row has the given Efilingtype.
        /// </summary>
        public EfOtherPayment GetEfOtherPaymentByEFilingTypeId(long efilingTypeId)
        {
            using (var _context = SqliteDB.GetEntities())
            {
                return _context.EfOtherPayments.Where(e => e.Efilingtype == efilingTypeId).SingleOrDefault();
            }
        }

        /// <summary>
        /// The result stays attached to the caller's context.
        /// </summary>
        private EfOtherPayment GetEfOtherPaymentByEFilingTypeId(Entities context, long efilingTypeId)
        {
            return context.EfOtherPayments.Where(e => e.Efilingtype == efilingTypeId).SingleOrDefault();
        }
        #endregion

        /// <summary>
        /// Treats clientId as a file path and returns a timestamp in the round-trip "o" format,
        /// which keeps fractional seconds and the time zone kind.
        /// </summary>
        internal static String GetModifiedDate(string clientId)
		{
			FileInfo fileInfo = new FileInfo(clientId);
			if (fileInfo.Exists)
			{
				// LastWriteTime is local time, so the string carries the local offset.
				return fileInfo.LastWriteTime.ToString("o");
			}
			else
			{
				// A missing file gives the current local time, so callers cannot tell a missing
				// file from a freshly written one.
				return DateTime.Now.ToString("o");
			}
		}

        #region 2.3 DataBase 
        /// <summary>
        /// All members in this region pass straight through to SqliteDB.
        /// </summary>
        public bool IsEntityDBVersionsMismatch() => SqliteDB.IsEntityDBVersionsMismatch();

        public void BackupDatabase(string suffix=".backup") => SqliteDB.BackupDatabase(suffix);
        public void RestoreDatabase(string suffix = ".backup") => SqliteDB.RestoreDatabase(suffix);

        public void ResetDatabase() => SqliteDB.ResetDatabase();

        public bool IsDatabaseIntegrated() => SqliteDB.IsDatabaseIntegrated();

        /// <summary>
        /// Checks the exception and then each InnerException in turn; the recursion ends at null
        /// with false.
        /// </summary>
        public bool IsDatabaseCorrupted(Exception e)
        {
            if (e == null)
            {
                return false;
            }

            // if we get this specific error code, we know the db is corrupt and needs to be
            // fixed
            SQLiteException s = e as SQLiteException;
            if (s != null)
            {
                // Corrupt and NotADb both mean the file cannot be read as a valid SQLite database.
                if (s.ErrorCode == (int)SQLiteErrorCode.Corrupt || s.ErrorCode == (int)SQLiteErrorCode.NotADb)
                {
                    return true;
                }
                // A missing table is also treated as corruption, so a schema without expected
                // tables leads to reconstruction.
                if (s.Message.Contains("no such table"))
                {
                    return true;
                }
            }
            
            // Wrapped exceptions, such as Entity Framework update errors, are unwrapped here until
            // a SQLite cause is found or the chain ends.
            return IsDatabaseCorrupted(e.InnerException);
        }

        /// <summary>
        /// Returns true only after it has logged and rebuilt the file, so callers can decide
        /// whether to retry their operation.
        /// </summary>
        public bool HandleExceptionForCorruptedDB(Exception ex)
        {
            if(IsDatabaseCorrupted(ex))
            {
                _Logger.Info("Database corrupted. Reconstructing database file.");
                SqliteDB.ReconstructDBFile();
                return true;
            }

            return false;
        }

        /// <summary>
        /// Recursive like IsDatabaseCorrupted, but it looks for permission and I/O failures instead
        /// of damage.
        /// </summary>
        public bool IsDatabaseInaccessible(Exception e)
        {
            if (e == null)
            {
                return false;
            }

            // if we run into permissions issues or are otherwise unable to
            // access our database, bail out
            UnauthorizedAccessException u = e as UnauthorizedAccessException;
            SQLiteException s = e as SQLiteException;
            // An UnauthorizedAccessException anywhere in the chain counts as inaccessible,
            // whatever its message.
            if (u != null)
            {
                return true;
            }

            if (s != null)
            {
                // ReadOnly, IoErr and CantOpen describe failures to reach or write the file, not
                // damage to it.
                if(s.ErrorCode == (int)SQLiteErrorCode.ReadOnly ||
                    s.ErrorCode == (int)SQLiteErrorCode.IoErr ||
                    s.ErrorCode == (int)SQLiteErrorCode.CantOpen)
                {
                    return true;
                }
            }

            return IsDatabaseInaccessible(e.InnerException);
        }
        #endregion

        #endregion

        #region Common  Methods
        /// <summary>
        /// Parses with the invariant culture and reformats as two-digit month and day with a
        /// four-digit year; blank or unparsable input gives null, not an exception.
        /// </summary>
        private static string FormatDate(string s)
        {
            if (string.IsNullOrWhiteSpace(s))
            {
                return null;
            }

            DateTime value;
            if (DateTime.TryParse(s,CultureInfo.InvariantCulture,DateTimeStyles.None, out value))
            {
                return value.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture);
            }
            else
            {
                return null;
            }
        }

		
		/// <summary>
		/// Turns each optional single filter into a one-element array, or an empty array when null
		/// or empty, and passes null for the last two arguments of the four-argument overload.
		/// </summary>
		public IEnumerable<ReportModel> GetReportInfo(string rectype, string status)
		{
            var recType = new List<string>();
            if (!string.IsNullOrEmpty(rectype))
            {
                recType.Add(rectype);
            }

            var statusList = new List<string>();
            if (!string.IsNullOrEmpty(status))
            {
                statusList.Add(status);
            }

            return GetReportInfo(recType.ToArray(), statusList.ToArray(), null, null);
        }

		#endregion

	}
}
