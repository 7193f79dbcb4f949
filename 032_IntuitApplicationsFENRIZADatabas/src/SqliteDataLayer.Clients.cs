/*
 * Deletes, looks up and upserts client records and their e-filing data in a SQLite database
 * through Entity Framework contexts from SqliteDB.GetEntities. Deleting a client marks its
 * tax-module rows, its efilable client and that efilable client's efiling types for removal before
 * the client row, and saves them together in one context. Lookups open a short-lived context per
 * call and return the first match or null. Adding an efilable client is an upsert keyed on the
 * owning client's numeric id: an existing record is overwritten, incoming efiling types are passed
 * on to be added, and stored types whose form set id is missing from the incoming list are
 * deleted.
 */
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using System.Collections.Generic;
using System.Data.Entity.Core.Objects;
using System.Data.Entity.Infrastructure;
using System.Data.Entity.Migrations;
using System.Data.SQLite;
using System.Data.Entity;
using System.Data.Entity.Core.Metadata.Edm;
using System.Data.Entity.Core.EntityClient;
using System;
using System.Linq.Dynamic.Core;
using System.Linq.Expressions;
using log4net;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public partial class SqliteDataLayer : IDataLayer
    {
        #region Efilable client

        /// <summary>
        /// Passes each of the eleven tax-module sets, chosen by selector, to the generic overload
        /// together with the client's numeric Id, all in the caller's context so nothing is saved
        /// here.
        /// </summary>
        private void DeleteTaxModule(Entities context, long clientId)
        {
            DeleteTaxModule(clientId, (Entities c) => c.Individuals, context);
            DeleteTaxModule(clientId, (Entities c) => c.Partnerships, context);
            DeleteTaxModule(clientId, (Entities c) => c.Corporations, context);
            DeleteTaxModule(clientId, (Entities c) => c.SCorporations, context);
            DeleteTaxModule(clientId, (Entities c) => c.IndividualNRs, context);
            DeleteTaxModule(clientId, (Entities c) => c.Fiduciaries, context);
            DeleteTaxModule(clientId, (Entities c) => c.Exempts, context);
            DeleteTaxModule(clientId, (Entities c) => c.Estates, context);
            DeleteTaxModule(clientId, (Entities c) => c.Gifts, context);
            DeleteTaxModule(clientId, (Entities c) => c.Organizers, context);
            DeleteTaxModule(clientId, (Entities c) => c.Benefits, context);
        }

        /// <summary>
        /// Returns the removed client's numeric Id, or -1 when no client has the given string id;
        /// all removals are persisted by the single SaveChanges inside the if block.
        /// </summary>
        public long DeleteClient(string clientId)
        {
            // -1 is only replaced when a matching client is found.
            long clientNumber = -1;

            using (Entities context = SqliteDB.GetEntities())
            {
                Client existingClient = context.Clients
                    .Where(c => c.Clientid == clientId)
                    .FirstOrDefault();

                if (existingClient != null)
                {
                    clientNumber = existingClient.Id;

                    DeleteTaxModule(context, existingClient.Id);

                    // May be null when the client was never made efilable; DeleteEfilableClient
                    // then does nothing.
                    EfilableClient existingEfilableClient = context.EfilableClients.Where(f => f.Client == existingClient.Id).FirstOrDefault();
                    DeleteEfilableClient(context, existingEfilableClient);

                    if (existingClient != null)
                    {
                        context.Clients.Remove(existingClient);
                    }

                    context.SaveChanges();
                }
            }
            return clientNumber;
        }

        /// <summary>
        /// Deletes like DeleteClient for each id, but inside transactions committed in batches, and
        /// reports nothing back; ids with no matching client are skipped.
        /// </summary>
        public void DeleteClients(List<string> clientIds)
        {
            using (Entities context = SqliteDB.GetEntities())
            {
                var transaction = context.Database.BeginTransaction();

                // Because the test is currentCount > commitCount, a batch holds 51 ids: after the
                // 51st id currentCount is 51, the transaction is committed and a new one begun.
                int commitCount = 50;
                int currentCount = 0;

                foreach (var clientId in clientIds)
                {
                    Client existingClient = context.Clients
                        .Where(c => c.Clientid == clientId)
                        .FirstOrDefault();

                    if (existingClient != null)
                    {
                        DeleteTaxModule(context, existingClient.Id);

                        EfilableClient existingEfilableClient = context.EfilableClients.Where(f => f.Client == existingClient.Id).FirstOrDefault();
                        DeleteEfilableClient(context, existingEfilableClient);

                        if (existingClient != null)
                        {
                            context.Clients.Remove(existingClient);
                        }

                        // Saves per client, but the changes only become durable when the
                        // surrounding transaction commits.
                        context.SaveChanges();
                    }
                    // Counts every id, found or not, so batches are sized by ids processed rather
                    // than by clients deleted.
                    ++currentCount;
                    if (currentCount > commitCount)
                    {
                        currentCount = 0;
                        transaction.Commit();
                        transaction = context.Database.BeginTransaction();
                    }
                }
                // Commits the last partial batch; an empty list begins and commits an empty
                // transaction.
                transaction.Commit();
            }
        }

        /// <summary>
        /// Returns null when no client has the string id; the entity is returned after its context
        /// has been disposed.
        /// </summary>
        public Client GetClientByClientId(string clientId)
        {
            using (Entities context = SqliteDB.GetEntities())
            {
                Client existingClient = context.Clients
                .Where(c => c.Clientid == clientId)
                .FirstOrDefault();

                return existingClient;
            }
        }

        public Client GetClientById(long id)
        {
            using (Entities context = SqliteDB.GetEntities())
            {
                Client existingClient = context.Clients
                .Where(c => c.Id == id)
                .FirstOrDefault();

                return existingClient;
            }
        }

        /// <summary>
        /// Maps a tax client id to the client's string id, yielding null through ?. when no client
        /// matches.
        /// </summary>
        public string GetClientIdByTaxClientId(string taxClientId)
        {
            using (Entities context = SqliteDB.GetEntities())
            {
                return context.Clients
                .Where(c => c.Txclntid == taxClientId)
                .FirstOrDefault()?.Clientid;
            }
        }

        /// <summary>
        /// Matches EfilableClient.Client against the client's numeric Id.
        /// </summary>
        public EfilableClient GetEfilableClientByClientId(long clientId)
        {
            using (Entities context = SqliteDB.GetEntities())
            {
                return context.EfilableClients.Where(e => e.Client == clientId).FirstOrDefault();
            }
        }

        /// <summary>
        /// Joins to Clients on Id to match by the string client id; SingleOrDefault throws if more
        /// than one efilable client joins to that id.
        /// </summary>
        public EfilableClient GetEfilableClientByClientId(string clientId)
        {
            using (Entities context = SqliteDB.GetEntities())
            {
                return context.EfilableClients
                            .Join(context.Clients, e => e.Client, c => c.Id, (e, c) => new { e, c })
                            .Where(h => h.c.Clientid == clientId).Select(h => h.e).SingleOrDefault();
            }
        }

        public EfilableClient GetEfilableClientById(long id)
        {
            using (Entities context = SqliteDB.GetEntities())
            {
                return context.EfilableClients
                    .Where(e => e.Id == id)
                    .FirstOrDefault();
            }
        }

        /// <summary>
        /// Upserts by efilableClient.Client in its own context; SingleOrDefault throws if several
        /// efilable clients share that client.
        /// </summary>
        public EfilableClient AddNewEfilableClient(EfilableClient efilableClient)
        {
            using (Entities context = SqliteDB.GetEntities())
            {
                EfilableClient existingEfilableClient = context.EfilableClients
                    .Where(e => e.Client == efilableClient.Client)
                    .SingleOrDefault();
                if (existingEfilableClient != null)
                {
                    // Copying the stored Id first keeps the key unchanged when SetValues copies
                    // every scalar value from the incoming object onto the tracked entity.
                    efilableClient.Id = existingEfilableClient.Id;
                    context.Entry(existingEfilableClient).CurrentValues.SetValues(efilableClient);

                    // Efilable type
                    foreach (EfilingType type in efilableClient.EfilingTypes)
                    {
                        // Points each incoming type at the stored record before it is passed to
                        // AddNewEfilingType.
                        type.Efilableclient = existingEfilableClient.Id;

                        // Add type if it does not already exists
                        AddNewEfilingType(type);
                    }

                    // Delete efilable types that we have but not in efilabletypes list
                    List<string> formSets = efilableClient.EfilingTypes.Select(f => f.Formsetid).ToList();
                    // Selects stored types not in the incoming list: with incoming form sets {A,
                    // B} and stored {A, B, C}, only C is deleted; an empty incoming list selects
                    // every stored type for this efilable client.
                    IQueryable<EfilingType> efilingTypeData = context.EfilingTypes.Where(e => e.Efilableclient == efilableClient.Id && !formSets.Contains(e.Formsetid));
                    if (efilingTypeData.Any())
                    {
                        DeleteEfilingTypes(context, efilingTypeData);
                    }

                    context.SaveChanges();
                    // Returns the caller's object carrying the stored Id, not the tracked entity.
                    return efilableClient;
                }
                else
                {
                    // New client: the added entity is returned after SaveChanges.
                    EfilableClient retVal = context.EfilableClients.Add(efilableClient);
                    context.SaveChanges();
                    return retVal;
                }
            }
        }

        /// <summary>
        /// Same upsert as the public overload, but runs in the caller's context and uses the
        /// context-taking AddNewEfilingType overload.
        /// </summary>
        private EfilableClient AddNewEfilableClient(Entities context, EfilableClient efilableClient)
        {

            EfilableClient existingEfilableClient = context.EfilableClients
                .Where(e => e.Client == efilableClient.Client)
                .SingleOrDefault();
            if (existingEfilableClient != null)
            {
                efilableClient.Id = existingEfilableClient.Id;
                context.Entry(existingEfilableClient).CurrentValues.SetValues(efilableClient);

                // Efilable type
                foreach (EfilingType type in efilableClient.EfilingTypes)
                {
                    type.Efilableclient = existingEfilableClient.Id;

                    // Add type if it does not already exists
                    AddNewEfilingType(context, type);
                }

                // Delete efilable types that we have but not in efilabletypes list
                List<string> formSets = efilableClient.EfilingTypes.Select(f => f.Formsetid).ToList();
                IQueryable<EfilingType> efilingTypeData = context.EfilingTypes.Where(e => e.Efilableclient == efilableClient.Id && !formSets.Contains(e.Formsetid));
                if (efilingTypeData.Any())
                {
                    DeleteEfilingTypes(context, efilingTypeData);
                }

                context.SaveChanges();
                return efilableClient;
            }
            else
            {
                EfilableClient retVal = context.EfilableClients.Add(efilableClient);
                context.SaveChanges();
                return retVal;
            }
        }

        /// <summary>
        /// Tolerates null; the efilable client's efiling types are passed to DeleteEfilingTypes
        /// before the efilable client is marked for removal, and nothing is saved here.
        /// </summary>
        private void DeleteEfilableClient(Entities context, EfilableClient efClient)
        {
            if (efClient != null)
            {
                IQueryable<EfilingType> efilingTypeData = context.EfilingTypes.Where(f => f.Efilableclient == efClient.Id);
                DeleteEfilingTypes(context, efilingTypeData);
                context.EfilableClients.Remove(efClient);
            }
        }

        #endregion
    }
}
