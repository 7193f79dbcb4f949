namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    
    /// <summary>
    /// Context that exposes every return type, the clients and the e-file record sets. Its mapping
    /// comes from an existing model, not from code.
    /// </summary>
    public class Entities : DbContext
    {
        /// <summary>
        /// The argument can be a connection-string name from config or a full connection string.
        /// Either way it has to point at a database that already exists, because this context never
        /// builds a schema.
        /// </summary>
        public Entities(string nameOrConnectionString)
            : base(nameOrConnectionString)
        {
            // Related entities load only when requested, so queries have to name the navigations
            // they need. Otherwise those navigations stay null and no query runs later after the
            // context has been disposed.
            this.Configuration.LazyLoadingEnabled = false ;
        }
    
        /// <summary>
        /// Only runs if Entity Framework tries to build the model from code. That happens when the
        /// connection string carries no model metadata, and it fails here instead of producing a
        /// model that could be wrong.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            throw new UnintentionalCodeFirstException();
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
        /// <summary>
        /// These sets map views, so rows read from them are not meant to be saved back.
        /// </summary>
        public virtual DbSet<EfTopStatusView> EfTopStatusViews { get; set; }
        public virtual DbSet<EfView> EfViews { get; set; }
    }
}
