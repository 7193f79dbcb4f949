using System;
using System.Data.Entity;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL
{
    /// <summary>
    /// The interface for <see cref="Implementation.DbContextFactory"/>
    /// </summary>
    public interface IDbContextFactory
    {
        /// <summary>
        /// Creates the context of Type T. T can be either <see cref="GenericDbContext"/> or <see cref="AppointmentEntities"/>.
        /// </summary>
        /// <typeparam name="TContext">The Type of the DataContext</typeparam>
        /// <param name="connectionString">Connection string for which the DataContext will be created</param>
        /// <returns></returns>
        DbContext CreateDbContext<TContext>(string connectionString) where TContext : DbContext, new();
    }
}
