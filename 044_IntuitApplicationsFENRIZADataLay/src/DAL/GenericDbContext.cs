/*
 * Entity Framework 6 context over SQLite that maps the tax-return, contact and lookup entities,
 * sets how they relate, and exposes one DbSet per entity. The string constructor builds an
 * SQLiteConnection, turns off database initialization and disables lazy loading; the parameterless
 * one leaves EF's defaults in place. OnModelCreating runs when EF builds the model, adding
 * FunctionsConvention so the three stub methods at the end become database functions usable inside
 * LINQ to Entities queries. Both constructors pass the shared static logger to
 * Utilities.SetupLogging.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System;
using System.Data.Entity;
using System.Data.SQLite;
using CodeFirstStoreFunctions;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using log4net;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL
{
    public class GenericDbContext : DbContext
    {
        /// <summary>
        /// The connection comes from EF's own lookup for this context, and the initializer and
        /// lazy-loading defaults are not changed here.
        /// </summary>
        public GenericDbContext() : base() { Utilities.SetupLogging(this, _logger); }

        /// <summary>
        /// Passing true makes the context own the SQLiteConnection, so disposing the context also
        /// disposes the connection.
        /// </summary>
        public GenericDbContext(string connectionString) : base(new SQLiteConnection(connectionString), true)
        {
            Utilities.SetupLogging(this, _logger);
            // With a null initializer EF neither creates nor checks the schema, so the SQLite file
            // must already hold the tables. The setting applies to the GenericDbContext type, not
            // just this instance.
            Database.SetInitializer<GenericDbContext>(null);
            // Navigation properties stay empty unless loaded with Include or an explicit load.
            this.Configuration.LazyLoadingEnabled = false;
        }

        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // The convention scans the runtime type for methods marked DbFunctionAttribute and
            // registers them, with "dbo" as the default schema.
            var convention = new FunctionsConvention("dbo", GetType());
            modelBuilder.Conventions.Add(convention);

            // 1-Zero
            modelBuilder.Entity<TaxReturn>().HasOptional(e => e.INDTaxReturn).WithRequired(e => e.TaxReturn);
            // Each return-type row is an optional dependent of exactly one TaxReturn. In EF6 this
            // one-to-zero-or-one shape makes the dependent's key also its foreign key to
            // TaxReturn, so a TaxReturn has at most one row of each kind.
            modelBuilder.Entity<TaxReturn>().HasOptional(e => e.PARTaxReturn).WithRequired(e => e.TaxReturn);
            modelBuilder.Entity<TaxReturn>().HasOptional(e => e.CORTaxReturn).WithRequired(e => e.TaxReturn);
            modelBuilder.Entity<TaxReturn>().HasOptional(e => e.SCOTaxReturn).WithRequired(e => e.TaxReturn);
            modelBuilder.Entity<TaxReturn>().HasOptional(e => e.FIDTaxReturn).WithRequired(e => e.TaxReturn);
            modelBuilder.Entity<TaxReturn>().HasOptional(e => e.ESTTaxReturn).WithRequired(e => e.TaxReturn);
            modelBuilder.Entity<TaxReturn>().HasOptional(e => e.EXMTaxReturn).WithRequired(e => e.TaxReturn);
            modelBuilder.Entity<TaxReturn>().HasOptional(e => e.GFTTaxReturn).WithRequired(e => e.TaxReturn);
            modelBuilder.Entity<TaxReturn>().HasOptional(e => e.BFTTaxReturn).WithRequired(e => e.TaxReturn);
            // With cascade delete off, EF will not remove dependent rows when a lookup is deleted,
            // so those children must be removed or repointed first.
            modelBuilder.Entity<FormApplLookup>().HasMany(e => e.FormApplTransactions).WithRequired(e => e.FormApplLookup).WillCascadeOnDelete(false);
            modelBuilder.Entity<ModuleLookup>().HasMany(e => e.CategoryLookups).WithRequired(e => e.ModuleLookup).WillCascadeOnDelete(false);
            modelBuilder.Entity<ModuleLookup>().HasMany(e => e.FormApplLookups).WithRequired(e => e.ModuleLookup).WillCascadeOnDelete(false);

            // 2B-2C
            modelBuilder.Entity<Person>().HasMany(e => e.SubClients).WithOptional(e => e.Person).HasForeignKey(e => e.SubClientPersonID);
            // SubClientPersonID and SubClientOrganisationID are nullable, so a SubClient row may
            // reference a person, an organisation or neither.
            modelBuilder.Entity<Organisation>().HasMany(e => e.SubClients).WithOptional(e => e.Organisation).HasForeignKey(e => e.SubClientOrganisationID);

            // 2 N (1 reqd) -> 1 + N * (0 or 1)
            modelBuilder.Entity<Person>().HasMany(e => e.SpouseINDTaxReturns).WithOptional(e => e.Spouse).HasForeignKey(e => e.SpouseID);
            // Person is linked to INDTaxReturn twice, as TaxPayer and as Spouse. Declaring each
            // pair with its own foreign key keeps EF from merging them into one relationship, and
            // both keys may be null.
            modelBuilder.Entity<Person>().HasMany(e => e.TaxPayerINDTaxReturns).WithOptional(e => e.TaxPayer).HasForeignKey(e => e.TaxPayerID);
            modelBuilder.Entity<PPRAccessCodeLookup>().HasMany(e => e.PPRAccessCodeTransactions).WithRequired(e => e.PPRAccessCodeLookup).WillCascadeOnDelete(false);
            modelBuilder.Entity<ReturnStatusLookup>().HasMany(e => e.ReturnStatusTransactions).WithRequired(e => e.ReturnStatusLookup).WillCascadeOnDelete(false);
            // ReturnStatusTID is optional, so a TaxReturn can exist without a current return
            // status.
            modelBuilder.Entity<ReturnStatusLookup>().HasMany(e => e.TaxReturns).WithOptional(e => e.ReturnStatusLookup).HasForeignKey(e => e.ReturnStatusTID);
            modelBuilder.Entity<StateLookup>().HasMany(e => e.CityLookups).WithRequired(e => e.StateLookup).WillCascadeOnDelete(false);
            modelBuilder.Entity<StatusLookup>().HasMany(e => e.StatusTransactions).WithRequired(e => e.StatusLookup).WillCascadeOnDelete(false);
            modelBuilder.Entity<StatusLookup>().HasMany(e => e.StatusValueLookups).WithRequired(e => e.StatusLookup).WillCascadeOnDelete(false);
            modelBuilder.Entity<TaxDataLookup>().HasMany(e => e.TaxDataTransactions).WithRequired(e => e.TaxDataLookup).WillCascadeOnDelete(false);
            modelBuilder.Entity<TaxLawLookup>().HasMany(e => e.TaxLawTransactions).WithRequired(e => e.TaxLawLookup).WillCascadeOnDelete(false);

            // 3. - One required
            modelBuilder.Entity<TaxReturn>().HasRequired(e => e.AppExpData).WithRequiredPrincipal(e => e.TaxReturn);

            // 4. - Many required
            modelBuilder.Entity<TaxReturn>().HasMany(e => e.SubClients).WithRequired(e => e.TaxReturn).WillCascadeOnDelete(false);
            // Every transaction and SubClient row must point to a TaxReturn. With cascade off,
            // deleting a TaxReturn leaves these rows for the caller to delete first.
            modelBuilder.Entity<TaxReturn>().HasMany(e => e.FormApplTransactions).WithRequired(e => e.TaxReturn).WillCascadeOnDelete(false);
            modelBuilder.Entity<TaxReturn>().HasMany(e => e.PPRAccessCodeTransactions).WithRequired(e => e.TaxReturn).WillCascadeOnDelete(false);
            modelBuilder.Entity<TaxReturn>().HasMany(e => e.StatusTransactions).WithRequired(e => e.TaxReturn).WillCascadeOnDelete(false);
            modelBuilder.Entity<TaxReturn>().HasMany(e => e.TaxDataTransactions).WithRequired(e => e.TaxReturn).WillCascadeOnDelete(false);
            modelBuilder.Entity<TaxReturn>().HasMany(e => e.TaxLawTransactions).WithRequired(e => e.TaxReturn).WillCascadeOnDelete(false);
        }

        /// <summary>
        /// Entities such as FilingStatusLookup, OccupationLookup and RelationshipLookup have no
        /// relationship configured above, so EF maps them by convention alone.
        /// </summary>
        public virtual DbSet<AppExpData> AppExpDatas { get; set; }
        public virtual DbSet<BFTTaxReturn> BFTTaxReturns { get; set; }
        public virtual DbSet<CategoryLookup> CategoryLookups { get; set; }
        public virtual DbSet<CityLookup> CityLookups { get; set; }
        public virtual DbSet<CORTaxReturn> CORTaxReturns { get; set; }
        public virtual DbSet<ESTTaxReturn> ESTTaxReturns { get; set; }
        public virtual DbSet<EXMTaxReturn> EXMTaxReturns { get; set; }
        public virtual DbSet<FIDTaxReturn> FIDTaxReturns { get; set; }
        public virtual DbSet<FilingStatusLookup> FilingStatusLookups { get; set; }
        public virtual DbSet<FormApplLookup> FormApplLookups { get; set; }
        public virtual DbSet<FormApplTransaction> FormApplTransactions { get; set; }
        public virtual DbSet<GFTTaxReturn> GFTTaxReturns { get; set; }
        public virtual DbSet<INDTaxReturn> INDTaxReturns { get; set; }
        public virtual DbSet<ModuleLookup> ModuleLookups { get; set; }
        public virtual DbSet<OccupationLookup> OccupationLookups { get; set; }
        public virtual DbSet<Organisation> Organisations { get; set; }
        public virtual DbSet<PARTaxReturn> PARTaxReturns { get; set; }
        public virtual DbSet<PPRAccessCodeLookup> PPRAccessCodeLookups { get; set; }
        public virtual DbSet<PPRAccessCodeTransaction> PPRAccessCodeTransactions { get; set; }
        public virtual DbSet<RelationshipLookup> RelationshipLookups { get; set; }
        public virtual DbSet<ReturnStatusLookup> ReturnStatusLookups { get; set; }
        public virtual DbSet<ReturnStatusTransaction> ReturnStatusTransactions { get; set; }
        public virtual DbSet<SCOTaxReturn> SCOTaxReturns { get; set; }
        public virtual DbSet<StateLookup> StateLookups { get; set; }
        public virtual DbSet<StatusLookup> StatusLookups { get; set; }
        public virtual DbSet<StatusTransaction> StatusTransactions { get; set; }
        public virtual DbSet<StatusValueLookup> StatusValueLookups { get; set; }
        public virtual DbSet<SubClient> SubClients { get; set; }
        public virtual DbSet<TaxDataLookup> TaxDataLookups { get; set; }
        public virtual DbSet<TaxDataTransaction> TaxDataTransactions { get; set; }
        public virtual DbSet<TaxLawLookup> TaxLawLookups { get; set; }
        public virtual DbSet<TaxLawTransaction> TaxLawTransactions { get; set; }
        public virtual DbSet<TaxReturn> TaxReturns { get; set; }

        //Contacts
        public virtual DbSet<Contact> Contacts { get; set; }
        public virtual DbSet<Person> Persons { get; set; }

        /// <summary>
        /// A static logger is set up before any constructor runs, so both constructors can safely
        /// pass it to SetupLogging.
        /// </summary>
        private static readonly ILog _logger = LogManager.GetLogger(typeof(GenericDbContext));

        //Fuctions defined in DB
        [DbFunctionAttribute("CodeFirstDatabaseSchema", "IsDateInRange")]
        public static bool IsDateInRange(DateTime startDate, DateTime endDate, DateTime currDate)
        {
            // The body runs only when the method is called directly in .NET code. Inside a LINQ to
            // Entities query, EF turns the call into the store function IsDateInRange, which the
            // database connection must provide.
            throw new NotSupportedException();
        }

        /// <summary>
        /// The "CodeFirstDatabaseSchema" namespace and the name must match what FunctionsConvention
        /// registers, or EF cannot turn the call into the store function.
        /// </summary>
        [DbFunctionAttribute("CodeFirstDatabaseSchema", "JulianDay")]
        public static double JulianDay(string startDateStr)
        {
            // Like IsDateInRange, this is only a marker. Its string input and double result must
            // match the store function JulianDay.
            throw new NotSupportedException();
        }

        [DbFunctionAttribute("CodeFirstDatabaseSchema", "TruncateTime")]
        public static DateTime TruncateTime(DateTime dateTime)
        {
            // Also a marker only. A query that calls it uses the store function TruncateTime, and
            // calling it outside a query throws.
            throw new NotSupportedException();
        }
    }
}
