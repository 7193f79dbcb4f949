/*
 * Reads client records from a SQLite-backed Entity Framework context, either as a bare list of
 * client ids or as full client graphs. Each method opens its own context from the injected
 * ISqliteDB and disposes it before returning, so every query is materialized inside the using
 * block. The full-graph readers eager-load the e-filing chain through Include paths, then fill in
 * tax module data and, for the first e-filable client only, the FBAR, estimated payment and other
 * payment rows of each filing type. Failures are logged and rethrown unchanged.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService
{
    using System.Collections.Generic;
    using log4net;
    using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
    using System;
    using System.Data.Entity;
    using System.Linq;
    using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
    using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;

    /// <summary>
    /// Class SqliteDataLayer.
    /// Implements the <see cref="IDataLayer" />
    /// </summary>
    /// <seealso cref="IDataLayer" />
    public partial class SqliteDataLayer : IDataLayer
    {
        /// <summary>
        /// The k ef not marked for ef status
        /// </summary>
        public const string kEFNotMarkedForEFStatus = "NotMarkedForEF";

        /// <summary>
        /// Initializes a new instance of the <see cref="SqliteDataLayer"/> class.
        /// </summary>
        /// <param name="dbInstance">The database instance.</param>
        public SqliteDataLayer(ISqliteDB dbInstance)
        {
            // The instance is kept for the object's lifetime; each query method asks it for a new
            // context rather than sharing one.
            SqliteDB = dbInstance;
            // Runs on every construction, so creating several data layers calls Register several
            // times.
            Dependencies.Register();
        }

        internal ISqliteDB SqliteDB { get; set; }

        /// <summary>
        /// Gets the client ids.
        /// </summary>
        /// <returns>System.Collections.Generic.List&lt;System.String&gt;.</returns>
        public List<string> GetClientClientIds()
        {
            using (var db = SqliteDB.GetEntities())
            {
                // ToList runs the query while the context is still open; returning the deferred
                // query instead would fail once the using block disposes the context.
                return db.Clients.Select(f => f.Clientid).ToList();
            }
        }

        /// <summary>
        /// Gets all client data by client identifier.
        /// </summary>
        /// <param name="clientId">The client identifier.</param>
        /// <returns>Client.</returns>
        public Client GetAllClientDataByClientId(string clientId)
        {
            try
            {
                using (var db = SqliteDB.GetEntities())
                {
                    // Each Include names one level deeper in the chain of e-filable clients,
                    // filing types, record types, states and rejects, so the whole chain loads
                    // with the client in one query. FirstOrDefault yields null when no client has
                    // this id.
                    var entity = db.Clients
                        .Where(c => c.Clientid == clientId)
                        ?.Include(c => c.EfilableClients)
                        ?.Include(c => c.EfilableClients.Select(efc => efc.EfilingTypes))
                        ?.Include(c => c.EfilableClients.Select(efc => efc.EfilingTypes.Select(eft => eft.EfilingRecTypes)))
                        ?.Include(c => c.EfilableClients.Select(efc => efc.EfilingTypes.Select(eft => eft.EfilingRecTypes.Select(efrt => efrt.EfStates))))
                        ?.Include(c => c.EfilableClients.Select(efc => efc.EfilingTypes.Select(eft => eft.EfilingRecTypes.Select(efrt => efrt.EfStates.Select(efs => efs.EfRejects)))))
                        ?.FirstOrDefault();
                    if (entity == null)
                    {
                        _Logger.Warn($"No record found with Clientid {clientId}.");
                        return null;
                    }
                    // Gets the still-open context so it can load more data into the same entity
                    // before the context is disposed.
                    GetTaxModuleData(db, entity);
                    // Only the first e-filable client is enriched; filing types under any later
                    // ones get no FBAR or payment rows added.
                    if (entity.EfilableClients.FirstOrDefault() != null)
                    {
                        // For each filing type, one lookup result per collection is appended,
                        // keyed by the filing type's id.
                        foreach (var eft in (IEnumerable<EfilingType>)entity.EfilableClients.FirstOrDefault()?.EfilingTypes)
                        {
                            eft.EfFbars.Add(GetEfFbarByEFilingTypeId(eft.Id));
                            eft.EfEstimatedPayments.Add(GetEfEstimatedPaymentByEFilingTypeId(eft.Id));
                            eft.EfOtherPayments.Add(GetEfOtherPaymentByEFilingTypeId(eft.Id));
                        }
                    }

                    return entity;
                }
            }
            catch (Exception ex)
            {
                _Logger.Error(ex);
                // A bare throw keeps the original stack trace after logging.
                throw;
            }
        }

        /// <summary>
        /// Gets all client data by client ids.
        /// </summary>
        /// <param name="clientIds">The client ids.</param>
        /// <returns>System.Collections.Generic.List&lt;Client&gt;.</returns>
        public List<Client> GetAllClientDataByClientIds(List<string> clientIds)
        {
            try
            {
                using (var db = SqliteDB.GetEntities())
                {
                    // Contains becomes a set-membership test in SQL, so ids with no matching
                    // client are simply left out, and an empty list of ids gives an empty result.
                    // Rows come back in database order, not in the order of clientIds.
                    var entity = db.Clients
                        .Where(c => clientIds.Contains(c.Clientid))
                        ?.Include(c => c.EfilableClients)
                        ?.Include(c => c.EfilableClients.Select(efc => efc.EfilingTypes))
                        ?.Include(c => c.EfilableClients.Select(efc => efc.EfilingTypes.Select(eft => eft.EfilingRecTypes)))
                        ?.Include(c => c.EfilableClients.Select(efc => efc.EfilingTypes.Select(eft => eft.EfilingRecTypes.Select(efrt => efrt.EfStates))))
                        ?.Include(c => c.EfilableClients.Select(efc => efc.EfilingTypes.Select(eft => eft.EfilingRecTypes.Select(efrt => efrt.EfStates.Select(efs => efs.EfRejects)))))
                        ?.ToList();

                    foreach (var client in entity)
                    {
                        if (client == null)
                        {
                            _Logger.Warn("No record found.");
                            continue;
                        }
                        GetTaxModuleData(db, client);
                        if (client.EfilableClients.FirstOrDefault() != null)
                        {
                            foreach (var eft in (IEnumerable<EfilingType>)client.EfilableClients.FirstOrDefault()?.EfilingTypes)
                            {
                                // These overloads take the open context, so the lookups for every
                                // client share the one connection.
                                eft.EfFbars.Add(GetEfFbarByEFilingTypeId(db, eft.Id));
                                eft.EfEstimatedPayments.Add(GetEfEstimatedPaymentByEFilingTypeId(db, eft.Id));
                                eft.EfOtherPayments.Add(GetEfOtherPaymentByEFilingTypeId(db, eft.Id));
                            }
                        }
                    }
                    return entity;
                }
            }
            catch (Exception ex)
            {
                _Logger.Error(ex);
                throw;
            }
        }
    }
}
