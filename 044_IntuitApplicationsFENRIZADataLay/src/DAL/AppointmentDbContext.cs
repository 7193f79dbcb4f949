//USER ZONE ACTIVE

using CodeFirstStoreFunctions;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;
using System;
using System.Data.Entity;
using System.Data.Entity.ModelConfiguration.Conventions;
using System.Data.SQLite;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL
{
    /// <summary>
    /// Class for AppointmentDataContext
    /// </summary>
    public class AppointmentDbContext : DbContext
    {
        #region Constructors
        /// <summary>
        /// This is a constructor which lets context to initialize itself 
        /// </summary>
        public AppointmentDbContext() : base()
        {
        }

        /// <summary>
        /// This is a constructor wherein the user-defined connection string is provided.
        /// Base constructor is having the provision of providing DB connection object.
        /// Using the Connection string, DB connection object is created here.
        /// This connection object is passed to base class constructor.
        /// </summary>
        /// <param name="connectionString">DB connection string</param>
        public AppointmentDbContext(string connectionString) : base(new SQLiteConnection(connectionString), true)
        {
            // A null initializer stops Entity Framework from creating or checking the schema; the
            // database file must already hold the tables.
            Database.SetInitializer<AppointmentDbContext>(null); // No intialization for non-existent database like in NHibernate
            // Related entities are not loaded on access, so queries must Include any navigation
            // they need.
            base.Configuration.LazyLoadingEnabled = false;
        }
        #endregion

        #region Properties
        public DbSet<Appointment> Appointments { get; set; }
        public DbSet<AppointmentDetail> AppointmentDetails { get; set; }
        public DbSet<RecurringDetail> RecurringDetails { get; set; }
        public DbSet<ToDo> ToDos { get; set; }
        #endregion

        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            base.OnModelCreating(modelBuilder);
            // Registers the DbFunction-attributed static methods on this type so LINQ queries can
            // translate calls to them into store functions.
            modelBuilder.Conventions.Add(new FunctionsConvention("dbo", this.GetType()));
        }

        /// <summary>
        /// Usable only inside LINQ to Entities queries, where it is translated to a store function;
        /// calling it directly throws NotSupportedException.
        /// </summary>
        [DbFunction("CodeFirstDatabaseSchema", "IsDateInRange")]
        public static bool IsDateInRange(DateTime startDate, DateTime endDate, DateTime currDate)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Translated to the store's JulianDay function and never runs in .NET.
        /// </summary>
        [DbFunction("CodeFirstDatabaseSchema", "JulianDay")]
        public static double JulianDay(string startDateStr)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Only a query-translation marker; a direct call always throws.
        /// </summary>
        [DbFunction("CodeFirstDatabaseSchema", "TruncateTime")]
        public static DateTime TruncateTime(DateTime dateTime)
        {
            throw new NotSupportedException();
        }
    }
}
