namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    using DAL;
    using Interfaces;
    using Models;
    /// <summary>
    /// Organisation Repository class for performing DB Layer Operations like Insert, Update and Delete on Organisation.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.IOrganisationRepository" />
    public class OrganisationRepository : Repository<Organisation,GenericDbContext>, IOrganisationRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="OrganisationRepository" /> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public OrganisationRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {
           
        }
    }
}
