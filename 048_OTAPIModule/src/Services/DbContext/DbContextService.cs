/*
 * Each call opens its own database context from the factory and disposes it on return. Save writes
 * one object, and GetStates reads the state table into a map from name to ID.
 */
using System;
using System.Collections.Generic;
using AutoMapper;
using AlneBex.DAL.Repositories.DbContext;
using LinqLayer;
using System.Linq;

namespace OTAPI.Module.Services.DbContext
{
    public class DbContextService : IDbContextService
    {
        private readonly Func<IDbContext> _dbFactory;

        public DbContextService(Func<IDbContext> dbFactory, IMappingEngine mapper)
        {
            _dbFactory = dbFactory;
        }

        public void Save(object item)
        {
            using (var db = _dbFactory())
            {
                db.Save(item);

                // Flush sends the pending save before the context is disposed.
                db.Flush();
            }
        }

        public IDictionary<string, int> GetStates()
        {
            using (var db = _dbFactory())
            {
                // ToDictionary runs inside the using block, so the query completes while the
                // context is still open. Duplicate State_Province names make it throw.
                return db.Get<valTblState>(x => x.valTblStates.OrderBy(y => y.State_Province)).ToDictionary(x => x.State_Province, x => x.StateID);
            }
        }
    }
}
