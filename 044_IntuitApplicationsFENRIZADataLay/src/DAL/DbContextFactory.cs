/*
 * Creates a DbContext of the requested type by calling its constructor that takes a single
 * connection string.
 */
using System;
using System.Data.Entity;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL
{
    public class DbContextFactory : IDbContextFactory
    {
        public DbContext CreateDbContext<TContext>(string connectionString) where TContext : DbContext, new()
        {
            Type t = typeof(TContext);
            // Activator.CreateInstance chooses the TContext constructor that takes one string, so
            // TContext needs one, such as AppointmentDbContext(string), even though the new()
            // constraint only requires a parameterless one.
            return Activator.CreateInstance(t, connectionString) as TContext;
        }
    }
}
