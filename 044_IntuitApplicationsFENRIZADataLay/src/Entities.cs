/*
 * Defines the Entity Framework 6 context for the SQLite data layer. A caller builds it from a
 * connection name or string, or from an open DbConnection, then queries and saves through its
 * DbSet properties. Both constructors turn lazy loading off, so a navigation such as Client1 is
 * filled only by Include, an explicit Load, or fixup against rows this context already tracks. EF
 * runs OnModelCreating once per context type and caches the model, which then serves every
 * instance.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    using System.Data.Common;
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    
    /// <summary>
    /// Context that exposes every return type, the clients and the e-file record sets. Its mapping
    /// is built in OnModelCreating over the tables of the database script.
    /// </summary>
    public class Entities : DbContext
    {
        /// <summary>
        /// This constructor never calls SetInitializer itself. Because that setting is static per
        /// context type, once the other constructor has run, instances built here also skip
        /// database initialization in that process.
        /// </summary>
        public Entities(string nameOrConnectionString)
            : base(nameOrConnectionString)
        {
            // Without this line, reading a virtual navigation would fire a query on each access.
            // With it off, callers must load related rows themselves.
            this.Configuration.LazyLoadingEnabled = false ;
        }

        /// <summary>
        /// Over an open-able SQLite connection, with the model built below. As with the other
        /// contexts, the schema comes from the database script, never from this context.
        /// </summary>
        public Entities(DbConnection connection, bool contextOwnsConnection)
            : base(connection, contextOwnsConnection)
        {
            // Null removes the create-if-missing check at first use, so EF neither builds nor
            // verifies the schema, and a missing table only surfaces as a SQL error when it is
            // queried. When contextOwnsConnection is true, disposing the context also disposes the
            // connection; otherwise the caller still owns it and must close it.
            Database.SetInitializer<Entities>(null);
            this.Configuration.LazyLoadingEnabled = false ;
        }
    
        /// <summary>
        /// The model: each set maps the table of the database script that bears its lower-case
        /// name; columns are the property names. The foreign keys are the plain long columns beside
        /// each navigation (Client beside Client1, Efilingtype beside EfilingType1, ...).
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // Client is the principal of every tax-module relationship below and configures none
            // of its own.
            modelBuilder.Entity<Client>().ToTable("Client");
            // HasRequired makes the Client column mandatory in the model. Under EF's
            // cascade-delete convention for required relationships, deleting a Client through this
            // context also deletes the tracked dependent rows. The same pattern repeats for each
            // return type down to EfilableClient.
            modelBuilder.Entity<Individual>().ToTable("individual").HasRequired(e => e.Client1).WithMany(c => c.Individuals).HasForeignKey(e => e.Client);
            modelBuilder.Entity<IndividualNR>().ToTable("individualnr").HasRequired(e => e.Client1).WithMany(c => c.IndividualNRs).HasForeignKey(e => e.Client);
            modelBuilder.Entity<Partnership>().ToTable("partnership").HasRequired(e => e.Client1).WithMany(c => c.Partnerships).HasForeignKey(e => e.Client);
            modelBuilder.Entity<Corporation>().ToTable("corporation").HasRequired(e => e.Client1).WithMany(c => c.Corporations).HasForeignKey(e => e.Client);
            modelBuilder.Entity<SCorporation>().ToTable("scorporation").HasRequired(e => e.Client1).WithMany(c => c.SCorporations).HasForeignKey(e => e.Client);
            modelBuilder.Entity<Fiduciary>().ToTable("fiduciary").HasRequired(e => e.Client1).WithMany(c => c.Fiduciaries).HasForeignKey(e => e.Client);
            modelBuilder.Entity<Estate>().ToTable("estate").HasRequired(e => e.Client1).WithMany(c => c.Estates).HasForeignKey(e => e.Client);
            modelBuilder.Entity<Exempt>().ToTable("exempt").HasRequired(e => e.Client1).WithMany(c => c.Exempts).HasForeignKey(e => e.Client);
            modelBuilder.Entity<Gift>().ToTable("gift").HasRequired(e => e.Client1).WithMany(c => c.Gifts).HasForeignKey(e => e.Client);
            modelBuilder.Entity<Benefit>().ToTable("benefit").HasRequired(e => e.Client1).WithMany(c => c.Benefits).HasForeignKey(e => e.Client);
            modelBuilder.Entity<Organizer>().ToTable("organizer").HasRequired(e => e.Client1).WithMany(c => c.Organizers).HasForeignKey(e => e.Client);
            modelBuilder.Entity<EfilableClient>().ToTable("efilableclient").HasRequired(e => e.Client1).WithMany(c => c.EfilableClients).HasForeignKey(e => e.Client);
            // The e-file sets nest from EfilableClient to EfilingType to EfilingRecType to EfState
            // to EfReject. The payment and Fbar sets also hang off EfilingType. To insert a row,
            // either its parent's key must be known or the parent object must be set on the
            // navigation.
            modelBuilder.Entity<EfilingType>().ToTable("efilingtype").HasRequired(e => e.EfilableClient1).WithMany(c => c.EfilingTypes).HasForeignKey(e => e.Efilableclient);
            modelBuilder.Entity<EfilingRecType>().ToTable("efilingrectype").HasRequired(e => e.EfilingType1).WithMany(c => c.EfilingRecTypes).HasForeignKey(e => e.Efilingtype);
            modelBuilder.Entity<EfFbar>().ToTable("effbar").HasRequired(e => e.EfilingType1).WithMany(c => c.EfFbars).HasForeignKey(e => e.Efilingtype);
            modelBuilder.Entity<EfEstimatedPayment>().ToTable("efestimatedpayments").HasRequired(e => e.EfilingType1).WithMany(c => c.EfEstimatedPayments).HasForeignKey(e => e.Efilingtype);
            modelBuilder.Entity<EfOtherPayment>().ToTable("efotherpayments").HasRequired(e => e.EfilingType1).WithMany(c => c.EfOtherPayments).HasForeignKey(e => e.Efilingtype);
            modelBuilder.Entity<EfState>().ToTable("efstate").HasRequired(e => e.EfilingRecType1).WithMany(c => c.EfStates).HasForeignKey(e => e.Efilingrectype);
            modelBuilder.Entity<EfCurrentState>().ToTable("efcurrentstate").HasRequired(e => e.EfilingRecType1).WithMany(c => c.EfCurrentStates).HasForeignKey(e => e.Efilingrectype);
            // This is a second, optional relationship on the same entity, so Efstate must be a
            // nullable long. A null there leaves EfState1 empty, while EfilingRecType1 stays
            // required.
            modelBuilder.Entity<EfCurrentState>().HasOptional(e => e.EfState1).WithMany(c => c.EfCurrentStates).HasForeignKey(e => e.Efstate);
            modelBuilder.Entity<EfReject>().ToTable("efreject").HasRequired(e => e.EfState1).WithMany(c => c.EfRejects).HasForeignKey(e => e.Efstate);
            // The two view types get no relationships, so they are only read directly and are
            // never reached through a navigation.
            modelBuilder.Entity<EfView>().ToTable("efview");
            modelBuilder.Entity<EfTopStatusView>().ToTable("eftopstatusview");
        }
    
        public virtual DbSet<Benefit> Benefits { get; set; }
        public virtual DbSet<Client> Clients { get; set; }
        public virtual DbSet<Corporation> Corporations { get; set; }
        public virtual DbSet<EfCurrentState> EfCurrentStates { get; set; }
        public virtual DbSet<EfEstimatedPayment> EfEstimatedPayments { get; set; }
        public virtual DbSet<EfFbar> EfFbars { get; set; }
        public virtual DbSet<EfilableClient> EfilableClients { get; set; }
        public virtual DbSet<EfilingRecType> EfilingRecTypes { get; set; }
        public virtual DbSet<EfilingType> EfilingTypes { get; set; }
        public virtual DbSet<EfOtherPayment> EfOtherPayments { get; set; }
        public virtual DbSet<EfReject> EfRejects { get; set; }
        public virtual DbSet<EfState> EfStates { get; set; }
        public virtual DbSet<Estate> Estates { get; set; }
        public virtual DbSet<Exempt> Exempts { get; set; }
        public virtual DbSet<Fiduciary> Fiduciaries { get; set; }
        public virtual DbSet<Gift> Gifts { get; set; }
        public virtual DbSet<Individual> Individuals { get; set; }
        public virtual DbSet<IndividualNR> IndividualNRs { get; set; }
        public virtual DbSet<Organizer> Organizers { get; set; }
        public virtual DbSet<Partnership> Partnerships { get; set; }
        public virtual DbSet<SCorporation> SCorporations { get; set; }
        public virtual DbSet<EfTopStatusView> EfTopStatusViews { get; set; }
        public virtual DbSet<EfView> EfViews { get; set; }
    }
}
