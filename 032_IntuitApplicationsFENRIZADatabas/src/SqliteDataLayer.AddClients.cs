/*
 * Reads and writes client records and their per-return-type tax modules through an Entity
 * Framework context over SQLite. The single-client and list methods look a client up by Clientid.
 * For an existing row they copy the incoming values onto it, attach the first tax module of each
 * kind and the first efilable record, then save; an unknown client is inserted with its whole
 * object graph. The list method shares one context and commits its transaction in batches.
 * GetTaxModuleData works the other way, loading the stored module that matches a client's return
 * type into that client's collection.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using EnumStringValues;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using log4net;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public partial class SqliteDataLayer : IDataLayer
    {
        /// <summary>
        /// Compares Returntype against each TaxModuleEnum string value in turn. On a match it
        /// queries that module's set for the single row whose Client equals client.Id, adds it to
        /// the matching collection and returns early. SingleOrDefault throws if more than one row
        /// points at the same client.
        /// </summary>
        private static void GetTaxModuleData(Entities context, Client client)
        {
            string returnType = client.Returntype;
            TaxModule taxModule = null;
            if (returnType == TaxModuleEnum.eIndividual.GetStringValue())
            {
                taxModule = context.Individuals.Where(i => i.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.Individuals.Add((Individual)taxModule);
                    return;
                }
            }
            else if (returnType == TaxModuleEnum.ePartnership.GetStringValue())
            {
                taxModule = context.Partnerships.Where(p => p.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.Partnerships.Add((Partnership)taxModule);
                    return;
                }
            }
            else if (returnType == TaxModuleEnum.eCorporation.GetStringValue())
            {
                taxModule = context.Corporations.Where(i => i.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.Corporations.Add((Corporation)taxModule);
                    return;
                }
            }
            else if (returnType == TaxModuleEnum.eSCorporation.GetStringValue())
            {
                taxModule = context.SCorporations.Where(s => s.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.SCorporations.Add((SCorporation)taxModule);
                    return;
                }
            }
            else if (returnType == TaxModuleEnum.eFiduciary.GetStringValue())
            {
                taxModule = context.Fiduciaries.Where(fi => fi.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.Fiduciaries.Add((Fiduciary)taxModule);
                    return;
                }
            }
            else if (returnType == TaxModuleEnum.eEstate.GetStringValue())
            {
                taxModule = context.Estates.Where(i => i.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.Estates.Add((Estate)taxModule);
                    return;
                }
            }
            else if (returnType.StartsWith(TaxModuleEnum.eExempt.GetStringValue()))
            {
                // Exempt is matched by prefix, not equality, so any return type that starts with
                // the exempt value reads from the Exempts set.
                taxModule = context.Exempts.Where(i => i.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.Exempts.Add((Exempt)taxModule);
                    return;
                }
            }
            else if (returnType == TaxModuleEnum.eGift.GetStringValue())
            {
                taxModule = context.Gifts.Where(g => g.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.Gifts.Add((Gift)taxModule);
                    return;
                }
            }
            else if (returnType == TaxModuleEnum.eIndividualNR.GetStringValue())
            {
                taxModule = context.IndividualNRs.Where(i => i.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.IndividualNRs.Add((IndividualNR)taxModule);
                    return;
                }
            }
            else if (returnType == TaxModuleEnum.eOrganizer.GetStringValue())
            {
                taxModule = context.Organizers.Where(o => o.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.Organizers.Add((Organizer)taxModule);
                    return;
                }
            }
            else if (returnType == TaxModuleEnum.eBenefit.GetStringValue())
            {
                taxModule = context.Benefits.Where(o => o.Client == client.Id).SingleOrDefault();
                if (taxModule != null)
                {
                    client.Benefits.Add((Benefit)taxModule);
                    return;
                }
            }
            // Reached both when no return type matched and when a matching module row was missing.
            // Nothing is thrown and the client's collections stay unchanged, so callers only see
            // the log entry.
            string text = $"unexpected return type: {client.Returntype} or can't find module for client with ID {client.Id}";
            _Logger.Error(text);
        }

        /// <summary>
        /// Only the first module in the collection is used and any others are ignored; an empty
        /// collection does nothing. The module's Client foreign key is set to the resolved id
        /// before it is handed on, so it links to the existing row rather than whatever id it
        /// carried.
        /// </summary>
        private void AddTaxModuleToClient<T>(long clientId, ICollection<T> taxModules, Func<Entities, System.Data.Entity.DbSet<T>> contextToModule, Entities context) where T : TaxModule
        {
            T taxModule = taxModules.FirstOrDefault();
            if (taxModule != null)
            {
                taxModule.Client = clientId;
                AddNewTaxModule(contextToModule, taxModule, context);
            }
        }

        public Client AddNewClient(Client client)
        {
            // The message string becomes ArgumentNullException's parameter name, and the same
            // exception covers both a null client and a blank Clientid.
            if (client == null || String.IsNullOrWhiteSpace(client.Clientid))
            {
                throw new ArgumentNullException("Invalid client file name");
            }
            // Datemod is derived from Clientid before the context opens, so the update and insert
            // branches both store it.
            client.Datemod = GetModifiedDate(client.Clientid);

            using (var context = SqliteDB.GetEntities())
            {
                // Clientid acts as the natural key; SingleOrDefault throws if two rows share it.
                Client existingClient = context.Clients.Where(c => c.Clientid == client.Clientid).SingleOrDefault();
                if (existingClient != null)
                {
                    // SetValues copies every scalar property, the key included, so the incoming
                    // object takes the stored Id first to keep the tracked row's key unchanged.
                    client.Id = existingClient.Id;
                    context.Entry(existingClient).CurrentValues.SetValues(client);

                    AddTaxModuleToClient(client.Id, client.Individuals, c => c.Individuals, context);
                    AddTaxModuleToClient(client.Id, client.Partnerships, c => c.Partnerships, context);
                    AddTaxModuleToClient(client.Id, client.Corporations, c => c.Corporations, context);
                    AddTaxModuleToClient(client.Id, client.SCorporations, c => c.SCorporations, context);
                    AddTaxModuleToClient(client.Id, client.IndividualNRs, c => c.IndividualNRs, context);
                    AddTaxModuleToClient(client.Id, client.Fiduciaries, c => c.Fiduciaries, context);
                    AddTaxModuleToClient(client.Id, client.Estates, c => c.Estates, context);
                    AddTaxModuleToClient(client.Id, client.Gifts, c => c.Gifts, context);
                    AddTaxModuleToClient(client.Id, client.Exempts, c => c.Exempts, context);
                    AddTaxModuleToClient(client.Id, client.Organizers, c => c.Organizers, context);
                    AddTaxModuleToClient(client.Id, client.Benefits, c => c.Benefits, context);

                    // Only the first efilable record is attached. This call does not receive the
                    // open context, unlike the list method, which passes it.
                    if (client.EfilableClients.Any())
                    {
                        EfilableClient efilableClient = client.EfilableClients.First();
                        efilableClient.Client = client.Id;
                        AddNewEfilableClient(efilableClient);
                    }

                    // One SaveChanges persists the copied values together with every module handed
                    // on through this context.
                    context.SaveChanges();

                    return client;
                }
                else
                {
                    // Add returns the entity it was given; its store-generated Id is filled in by
                    // SaveChanges, so the returned object carries the new key.
                    var insertClient = context.Clients.Add(client);
                    context.SaveChanges();
                    return insertClient;
                }
            }
        }

        /// <summary>
        /// Entries that are null or have a blank Clientid are skipped silently and do not count
        /// toward the batch. One context and one transaction span the whole list.
        /// </summary>
        public void AddNewClients(List<Client> clients)
        {
            using (var context = SqliteDB.GetEntities())
            {
                // Each per-client SaveChanges writes inside the current transaction, so nothing is
                // durable until a Commit runs.
                var transaction = context.Database.BeginTransaction();
                // Because the check is counter > batch, a commit happens after the 51st accepted
                // client: counter reaches 51 at that client, commits, resets to 0, and the next
                // batch again holds 51.
                int batch = 50;
                int counter = 0;
                foreach (var client in clients)
                {
                    if (client != null && !String.IsNullOrWhiteSpace(client.Clientid))
                    {
                        client.Datemod = GetModifiedDate(client.Clientid);
                        Client existingClient = context.Clients.Where(c => c.Clientid == client.Clientid).SingleOrDefault();
                        if (existingClient != null)
                        {
                            client.Id = existingClient.Id;
                            context.Entry(existingClient).CurrentValues.SetValues(client);

                            AddTaxModuleToClient(client.Id, client.Individuals, c => c.Individuals, context);
                            AddTaxModuleToClient(client.Id, client.Partnerships, c => c.Partnerships, context);
                            AddTaxModuleToClient(client.Id, client.Corporations, c => c.Corporations, context);
                            AddTaxModuleToClient(client.Id, client.SCorporations, c => c.SCorporations, context);
                            AddTaxModuleToClient(client.Id, client.IndividualNRs, c => c.IndividualNRs, context);
                            AddTaxModuleToClient(client.Id, client.Fiduciaries, c => c.Fiduciaries, context);
                            AddTaxModuleToClient(client.Id, client.Estates, c => c.Estates, context);
                            AddTaxModuleToClient(client.Id, client.Gifts, c => c.Gifts, context);
                            AddTaxModuleToClient(client.Id, client.Exempts, c => c.Exempts, context);
                            AddTaxModuleToClient(client.Id, client.Organizers, c => c.Organizers, context);
                            AddTaxModuleToClient(client.Id, client.Benefits, c => c.Benefits, context);

                            if (client.EfilableClients.Any())
                            {
                                EfilableClient efilableClient = client.EfilableClients.First();
                                efilableClient.Client = client.Id;
                                AddNewEfilableClient(context, efilableClient);
                            }

                            context.SaveChanges();
                        }
                        else
                        {
                            context.Clients.Add(client);
                            context.SaveChanges();
                        }

                        counter++;
                        if (counter > batch)
                        {
                            counter = 0;
                            transaction.Commit();
                            // A fresh transaction is started at once so that later SaveChanges
                            // calls still run inside one.
                            transaction = context.Database.BeginTransaction();
                        }
                    }
                }
                // Commits the remaining clients, fewer than a full batch, including the case where
                // none were accepted.
                transaction.Commit();
            }
        }

        /// <summary>
        /// Inserts every queued client with no lookup by Clientid, so existing clients are not
        /// merged and Datemod is not set here. Enumerating the ConcurrentQueue reads a snapshot
        /// without dequeuing, so the items stay in the queue.
        /// </summary>
        public void AddNewClientsBulk(ConcurrentQueue<Client> clients)
        {
            using (var context = SqliteDB.GetEntities())
            {
                // Turning off change detection and validation lets AddRange and SaveChanges skip
                // per-entity scanning and validation checks for a large set.
                context.Configuration.AutoDetectChangesEnabled = false;
                context.Configuration.ValidateOnSaveEnabled = false;
                context.Clients.AddRange(clients);
                context.SaveChanges();
            }
        }

        /// <summary>
        /// Marking the entity Modified sends every scalar column in one update without loading the
        /// row first; it does not set related collections to Modified.
        /// </summary>
        public void UpdateClient(Client updatingClient)
        {
            try
            {
                // The null check sits inside the try, so a null argument is logged too before it
                // propagates.
                if (updatingClient == null)
                {
                    throw new ArgumentNullException("updating client is null");
                }

                using (var context = SqliteDB.GetEntities())
                {
                    context.Entry(updatingClient).State = System.Data.Entity.EntityState.Modified;
                    context.SaveChanges();
                }
            }
            catch (Exception ex)
            {
                _Logger.Error(ex);
                // A bare throw rethrows the original exception with its stack trace after logging
                // it.
                throw;
            }
        }

        /// <summary>
        /// Finds the first row in the selected set whose Client equals clientId and passes it to
        /// the overload that takes the module itself. When no row matches, nothing happens.
        /// </summary>
        private void DeleteTaxModule<T>(long clientId, Func<Entities, System.Data.Entity.DbSet<T>> contextToModule, Entities context) where T : TaxModule
        {
            T taxModule = contextToModule.Invoke(context).FirstOrDefault(f => f.Client == clientId);
            if (taxModule != null)
            {
                DeleteTaxModule(contextToModule, taxModule, context);
            }
        }
    }
}
