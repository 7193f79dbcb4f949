using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Relationship Lookup Repository class for performing DB Layer Operations like Insert, Update, Delete and Fetch on Relationship Lookup.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.IRelationshipLookupRepository" />
    public class RelationshipLookupRepository : Repository<RelationshipLookup, GenericDbContext>, IRelationshipLookupRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="RelationshipLookupRepository"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public RelationshipLookupRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }
    }
}
