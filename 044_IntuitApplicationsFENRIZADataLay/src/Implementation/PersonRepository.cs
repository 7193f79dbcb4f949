using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Person Repository class for performing DB Layer Operations like Insert, Update and Delete on Person.
    /// </summary>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.IPersonRepository" />
    public class PersonRepository : Repository<Person,GenericDbContext>, IPersonRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="PersonRepository" /> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public PersonRepository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB) : base(dbContextFactory, sqliteDB)
        {
           
        }
    }
}
