/*
 * Gives the AppExpData entity a repository by closing the generic Repository base over it and
 * GenericDbContext, and adds no members of its own.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;


namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    public class AppExpDataRepository : Repository<AppExpData, GenericDbContext>, IAppExpDataRepository
    {
        /// <summary>
        /// Forwards both dependencies to the base unchanged.
        /// </summary>
        public AppExpDataRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {

        }

    }
}
