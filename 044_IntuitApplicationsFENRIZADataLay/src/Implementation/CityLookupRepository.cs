/*
 * Closes the generic Repository base over CityLookup and GenericDbContext so callers reach that
 * entity through ICityLookupRepository, and adds nothing here.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;


namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    public class CityLookupRepository : Repository<CityLookup, GenericDbContext>, ICityLookupRepository
    {
        /// <summary>
        /// Passes both dependencies straight to the base.
        /// </summary>
        public CityLookupRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }

    }
}
