/*
 * Maps plain client numbers to data-layer ids of the form number + '.' + tax program, and uses
 * those ids to create, fetch, copy, delete, export and import client records through the injected
 * IDataLayer. Every public operation first builds the id with ClientUtils.ProTaxDBClientId, so
 * reads and writes stay scoped to the tax program given at construction. Export goes through
 * GetClientInfo, which packs a full client graph into ClientInfoJSON. Import goes through the
 * AddClientByClientInfo overloads and AddClientsByClientInfo, which deserialize that JSON back
 * into a Client. Most public methods log a failure and rethrow a new Exception that carries only
 * the original message text.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    using System;
    using EnumStringValues;
    using System.Collections.Generic;
    using Intuit.Applications.FENRIZA.DatabaseService.Enums;
    using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
    using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
    using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects;
    using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core;
    using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
    using log4net;
    using Newtonsoft.Json;
    
    /// <summary>
    /// Holds no state besides the constructor arguments and the optional ClientExists hook, so one
    /// instance serves every client of its tax program.
    /// </summary>
    public class ClientAccess : IClientAccess
    {
        private static readonly ILog log = LogManager.GetLogger(typeof(ClientAccess));

        public ClientAccess(IDataLayer dataLayer, string taxProg, string ddrId, string taxYear)
        {
            this.DataLayer = dataLayer;
            this.TaxProg = taxProg;
            // Resolved once here. An unknown taxProg makes GetTaxModule throw ArgumentException,
            // so a bad program letter fails at construction rather than on first use.
            this.TaxModule = ClientUtils.GetTaxModule(taxProg);
            this.DDRId = ddrId;
            this.TaxYear = taxYear;
        }

        public IDataLayer DataLayer { get; }

        public string TaxProg { get; }

        public TaxModuleEnum TaxModule { get; }

        public string DDRId { get; }

        /// <summary>
        /// Read in this class only by GetAllClientDataByClientId's "2019" check.
        /// </summary>
        public string TaxYear { get; }

        /// <summary>
        /// Optional parameter. If this is not set, then this value will default to calling "Client client = GetClient(clientId, false);"
        /// </summary>
        public IClientExists ClientExists { get; set; }

        /// <summary>
        /// Get the client object with the specified client number inserting the 
        /// tax program abbreviation
        /// </summary>
        /// <param name="clientNum">The client ID (ie 99999).</param>
        /// <param name="create">When true, then create a new client object and return that object.</param>
        /// <returns>A Client object or null.</returns>
        public Client GetClient(string clientNum, bool create)
        {
            // For example, "99999" with TaxProg "I" becomes "99999.I".
            string proTaxDBClientId = ClientUtils.ProTaxDBClientId(clientNum, this.TaxProg);

            Client client = this.DataLayer.GetClientByClientId(proTaxDBClientId);

            // With create false, a missing client yields null. With create true, AddNewClient
            // builds and stores one, and the data layer's returned object is what comes back.
            if (client is null && create)
            {
                client = this.AddNewClient(proTaxDBClientId);
            }

            return client;
        }

        /// <summary>
        /// Builds a Client whose id and Datafile are the scoped id and which has one empty module
        /// child matching TaxModule. It then returns whatever DataLayer.AddNewClient returns for
        /// it.
        /// </summary>
        private Client AddNewClient(string proTaxDBClientId)
        {
            log.Info("Add New Client for " + proTaxDBClientId);
            try
            {
                Client client = this.DataLayer.GetClientByClientId(proTaxDBClientId);
                // An existing id is refused, so AddClient throws for a duplicate number. The
                // ArgumentException is caught below and rethrown as a plain Exception.
                if (client is not null)
                {
                    throw new ArgumentException(proTaxDBClientId + " already exist in data layer");
                }

                client = new Client();
                ClientUtils.SetClientId(client, proTaxDBClientId);
                ClientUtils.AddClientModuleToClient(this.TaxModule, client);
                return this.DataLayer.AddNewClient(client);
            }
            catch (Exception ex)
            {
                // The id always contains the '.' added by ProTaxDBClientId, so this recovers the
                // number part, e.g. "99999" from "99999.I". It cuts at the first dot.
                string clientNum = proTaxDBClientId.Substring(0, proTaxDBClientId.IndexOf("."));
                string message = "Failed to Add Client " + clientNum + " to ProTaxDatabase";
                log.Error(message, ex);
                // Callers get only the message text; the full exception and its stack trace are in
                // the log entry above.
                throw new Exception(message + ": " + ex.Message);
            }
        }

        /// <summary>
        /// AddClient to the ProTaxDatabase
        /// </summary>
        /// <param name="clientNum">The client ID (ie 99999).</param>
        public void AddClient(string clientNum)
        {
            this.AddNewClient(ClientUtils.ProTaxDBClientId(clientNum, this.TaxProg));
        }

        /// <summary>
        /// DeleteClient from the ProTaxDatabase
        /// </summary>
        /// <param name="clientNum">The client ID (ie 99999).</param>
        public void DeleteClient(string clientNum)
        {
            log.Info("Delete Client for " + clientNum);
            try
            {
                this.DataLayer.DeleteClient(ClientUtils.ProTaxDBClientId(clientNum, this.TaxProg));
            }
            catch (Exception ex)
            {
                string message = "Failed to Delete Client " + clientNum + " from ProTaxDatabase";
                log.Error(message, ex);
                throw new Exception(message + ": " + ex.Message);
            }
        }

        /// <summary>
        /// DeleteClients from the ProTaxDatabase
        /// </summary>
        /// <param name="clientNumbers">The list of client ID's (ie 99999).</param>
        public void DeleteClients(IStringList clientNumbers)
        {
            log.Info("Deleting Clients");
            try
            {
                List<string> clientIds = new List<string>();
                foreach (string clientNumber in clientNumbers)
                {
                    // Numbers are trimmed here and again inside ProTaxDBClientId. All ids reach
                    // the data layer in a single DeleteClients call.
                    clientIds.Add(ClientUtils.ProTaxDBClientId(clientNumber.Trim(), this.TaxProg));
                }

                this.DataLayer.DeleteClients(clientIds);
            }
            catch (Exception ex)
            {
                string message = "Failed to Delete Clients from ProTaxDatabase";
                log.Error(message, ex);
                throw new Exception(message + ": " + ex.Message);
            }
        }

        /// <summary>
        /// CopyClient return IClientInfo from the ProTaxDatabase then Copy/paste Client
        /// </summary>
        /// <param name="originalClientNum">The client ID (ie 99999).</param>
        /// <param name="copiedClientNum">The client ID (ie 99999).</param>
        public void CopyClient(string originalClientNum, string copiedClientNum)
        {
            log.Info("Copy Client " + originalClientNum + " to " + copiedClientNum);
            try
            {
                // Loads the full graph, not just the client row, so the copy carries the loaded
                // child records.
                Client client = this.GetAllClientDataByClientId(ClientUtils.ProTaxDBClientId(originalClientNum, this.TaxProg));
                if (client is null)
                {
                    // A missing source is a silent no-op: nothing is deleted at the destination.
                    return;
                }

                // Any client already at the destination number is removed first, so the copy
                // overwrites it. If both numbers are equal, this deletes the source and then
                // re-adds it from the graph already in memory.
                this.DeleteClient(copiedClientNum);
                // The loaded object is re-keyed in place, and that is what turns it into the copy.
                // The source row stays under its old id.
                ClientUtils.SetClientId(client, ClientUtils.ProTaxDBClientId(copiedClientNum, this.TaxProg));
                this.DataLayer.AddNewClient(client);
            }
            catch (Exception ex)
            {
                string message = "Failed to Copy Client from " + originalClientNum + " to " + copiedClientNum + " in the ProTaxDatabase";
                log.Error(message, ex);
                throw new Exception(message + ": " + ex.Message);
            }
        }

        private Client GetAllClientDataByClientId(string proTaxDBClientId)
        {
            // Only for tax year "2019": a client with an empty Returntype gets the current
            // module's string value written back to the database before the full load. The graph
            // loaded below therefore already includes that value.
            if ("2019".Equals(this.TaxYear))
            {
                Client client = this.DataLayer.GetClientByClientId(proTaxDBClientId);
                if (client is null)
                {
                    return client;
                }

                if (string.IsNullOrEmpty(client.Returntype))
                {
                    client.Returntype = this.TaxModule.GetStringValue();
                    this.DataLayer.UpdateClient(client);
                }
            }

            return this.DataLayer.GetAllClientDataByClientId(proTaxDBClientId);
        }

        /// <summary>
        /// GetClientInfo from the ProTaxDatabase
        /// </summary>
        /// <param name="clientNum">The client ID (ie 99999).</param>
        /// <returns>The ClientInfo.</returns>
        public IClientInfo GetClientInfo(string clientNum)
        {
            log.Info("GetClientInfo for " + clientNum);
            // An empty new number makes the two-argument overload keep the original number.
            return this.GetClientInfo(clientNum, string.Empty);
        }

        /// <summary>
        /// GetClientInfo from the ProTaxDatabase
        /// </summary>
        /// <param name="originalClientNum">The client ID (ie 99999).</param>
        /// <param name="newClientNum">The client ID (ie 99999).</param>
        /// <returns>The ClientInfo.</returns>
        public IClientInfo GetClientInfo(string originalClientNum, string newClientNum)
        {
            log.Info("Get ClientInfo: originalClientNum = " + originalClientNum + ", newClientNum = " + newClientNum);
            try
            {
                // True only when a different, non-empty number is given. For example, ("100",
                // "200") renames, while ("100", "") and ("100", "100") do not.
                bool modifyClientInfo = !string.IsNullOrEmpty(newClientNum) && !newClientNum.Equals(originalClientNum);
                ClientInfo clientInfo = new ClientInfo();
                clientInfo.ClientNum = modifyClientInfo ? newClientNum : originalClientNum;

                // Data is always read from the original number; the new number only relabels the
                // in-memory result.
                clientInfo.Client = this.GetAllClientDataByClientId(ClientUtils.ProTaxDBClientId(originalClientNum, this.TaxProg));
                if (clientInfo.Client is null)
                {
                    // A missing client returns a ClientInfo with only ClientNum set and no JSON.
                    // AddClientByClientInfo treats such an info as delete-only.
                    return clientInfo;
                }

                if (modifyClientInfo)
                {
                    // Only the returned object is re-keyed. Nothing is written back, so the stored
                    // client keeps its original id.
                    ClientUtils.SetClientId(clientInfo.Client, ClientUtils.ProTaxDBClientId(newClientNum, this.TaxProg));
                }

                clientInfo.RecordSize = ClientUtils.ClientRecordSize();
                clientInfo.MinDBSize = ClientUtils.MIN_DB_SIZE;
                clientInfo.ClientClassId = ClientUtils.CLIENT_CLASS_ID;
                // Serialized last so that RecordSize, MinDBSize and ClientClassId are inside the
                // JSON. ClientInfoJSON is still null at this moment, so the string does not
                // contain itself. ReferenceLoopHandling.Ignore makes Json.NET drop reference loops
                // in the client graph instead of throwing.
                clientInfo.ClientInfoJSON = JsonConvert.SerializeObject(clientInfo, new JsonSerializerSettings() { ReferenceLoopHandling = ReferenceLoopHandling.Ignore });
                return clientInfo;
            }
            catch (Exception ex)
            {
                string message = "Failed to Get New ClientInfo from ProTaxDatabase for originalClientNum = " + originalClientNum + ", newClientNum = " + newClientNum;
                log.Error(message, ex);
                throw new Exception(message + ": " + ex.Message);
            }
        }

        /// <summary>
        /// GetClientInfosByClientNumbers from the ProTaxDatabase
        /// </summary>
        /// <param name="clientIDs">list of client ID's (ie 99999).</param>
        /// <returns>A list of clientinformame objects.</returns>
        public IClientInfoList GetClientInfosByClientNumbers(IStringList clientIDs)
        {
            log.Info("Get ClientInfos");
            try
            {
                List<string> clientIds = new List<string>();
                foreach (string clientNum in clientIDs)
                {
                    clientIds.Add(ClientUtils.ProTaxDBClientId(clientNum, this.TaxProg));
                }

                // One batched read. Results are processed in the order the data layer returns
                // them, which is not necessarily the order of clientIDs.
                List<Client> clients = this.DataLayer.GetAllClientDataByClientIds(clientIds);

                IClientInfoList clientInfoList = new ClientInfoList();
                for (int ndx = 0; ndx < clients.Count; ndx++)
                {
                    ClientInfo clientInfo = new ClientInfo();
                    // Strips the "." + TaxProg suffix back off, e.g. "99999.I" becomes "99999".
                    clientInfo.ClientNum = ClientUtils.GetClientID(clients[ndx].Clientid, this.TaxProg);
                    clientInfo.Client = clients[ndx];
                    if (clientInfo.Client is null)
                    {
                        clientInfoList.Add(clientInfo);
                        continue;
                    }

                    clientInfo.RecordSize = ClientUtils.ClientRecordSize();
                    clientInfo.MinDBSize = ClientUtils.MIN_DB_SIZE;
                    clientInfo.ClientClassId = ClientUtils.CLIENT_CLASS_ID;
                    // Same packaging as in GetClientInfo, so each entry's JSON can be fed back to
                    // AddClientByClientInfo.
                    clientInfo.ClientInfoJSON = JsonConvert.SerializeObject(clientInfo, new JsonSerializerSettings() { ReferenceLoopHandling = ReferenceLoopHandling.Ignore });
                    clientInfoList.Add(clientInfo);
                }

                return clientInfoList;
            }
            catch (Exception ex)
            {
                string message = "Failed to Get New ClientInfos from ProTaxDatabase";
                log.Error(message, ex);
                throw new Exception(message + ": " + ex.Message);
            }
        }

        /// <summary>
        /// AddClientByClientInfo to the ProTaxDatabase based on ClientInfo
        /// </summary>
        /// <param name="clientInfo">The ClientInfo (ie ClientNum, ClientClassID, RecordSize, MinDBSize, ClientInfoJSON(Client Info)).</param>
        public void AddClientByClientInfo(IClientInfo clientInfo)
        {
            log.Info("Add Client for " + clientInfo.ClientNum);
            try
            {
                // A class id below CLIENT_CLASS_ID throws here, before anything is deleted.
                ClientUtils.ValidateClientClassID(clientInfo);

                // The existing client is deleted before the JSON is checked, so an info with empty
                // ClientInfoJSON removes the client and adds nothing.
                this.DeleteClient(clientInfo.ClientNum);
                if (string.IsNullOrEmpty(clientInfo.ClientInfoJSON))
                {
                    return;
                }

                ClientInfo clientInfoTemp = JsonConvert.DeserializeObject<ClientInfo>(clientInfo.ClientInfoJSON);
                // The client is stored under the id embedded in the JSON, not under ClientNum. If
                // the two differ, the delete above and this add touch different ids.
                this.DataLayer.AddNewClient(clientInfoTemp.Client);
            }
            catch (Exception ex)
            {
                string message = "Failed to Add Client " + clientInfo.ClientNum + " to ProTaxDatabase";
                log.Error(message, ex);
                throw new Exception(message + ": " + ex.Message);
            }
        }

        /// <summary>
        /// AddClientByClientInfo to the ProTaxDatabase based on ClientInfo
        /// </summary>
        /// <param name="clientInfoJSON">The ClientInfoJSON (ie Client Info)).</param>
        /// <param name="clientNum">The client ID (ie 99999).</param>
        /// <param name="overwrite">overwrite existing data by Id if exists.</param>
        public void AddClientByClientInfo(string clientInfoJSON, string clientNum, bool overwrite)
        {
            log.Info("Add Client for newClientNum " + clientNum);
            try
            {
                ClientInfo clientInfoTemp = JsonConvert.DeserializeObject<ClientInfo>(clientInfoJSON);
                // Validation runs on the class id inside the JSON, not on any outer object.
                ClientUtils.ValidateClientClassID(clientInfoTemp);

                string proTaxDBClientId = ClientUtils.ProTaxDBClientId(clientNum, this.TaxProg);
                // A client already at the target number makes this throw unless overwrite is set;
                // with overwrite it is deleted first. The exception is caught below and rethrown
                // wrapped.
                if (this.DataLayer.GetClientByClientId(proTaxDBClientId) is not null)
                {
                    if (!overwrite)
                    {
                        throw new Exception("Unable to overwite existing data.");
                    }

                    this.DeleteClient(clientNum);
                }

                // Unlike the IClientInfo overload, the id from the JSON is replaced here, so one
                // export can be imported under any number.
                ClientUtils.SetClientId(clientInfoTemp.Client, proTaxDBClientId);
                this.DataLayer.AddNewClient(clientInfoTemp.Client);
            }
            catch (Exception ex)
            {
                string message = "Failed to Add Client " + clientNum + " to ProTaxDatabase";
                log.Error(message, ex);
                throw new Exception(message + ": " + ex.Message);
            }
        }

        /// <summary>
        /// Takes a plain client number. When a ClientExists hook is set, the answer comes only from
        /// the hook and the database is not read. Otherwise it calls GetClient with create false.
        /// </summary>
        public bool HasClient(string clientId)
        {
            if (this.ClientExists is not null)
            {
                return this.ClientExists.DoesClientExist(clientId);
            }
            else
            {
                Client client = this.GetClient(clientId, false);
                return client is not null;
            }
        }

        /// <summary>
        /// GetClientInfoList
        /// </summary>
        public IClientInfoList GetClientInfoList()
        {
            // Returns an empty concrete ClientInfoList. AddClientsByClientInfo casts its argument
            // to this type.
            return new ClientInfoList();
        }

        /// <summary>
        /// AddClientByClientInfo to the ProTaxDatabase based on ClientInfo
        /// </summary>
        /// <param name="clientInfoList">The List ClientInfo (ie ClientNum, ClientClassID, RecordSize, MinDBSize, ClientInfoJSON(Client Info)).</param>
        public void AddClientsByClientInfo(IClientInfoList clientInfoList)
        {
            log.Info("Adding Clients");
            try
            {
                // Infos are sent in the groups that MakeGroupsOf(100) yields, with one
                // AddNewClients call per group. A failure partway through leaves earlier groups
                // already stored.
                foreach (IEnumerable<IClientInfo> clientInfoEnumerator in (clientInfoList as ClientInfoList).MakeGroupsOf<IClientInfo>(100))
                {
                    List<Client> batchClients = new List<Client>();
                    foreach (ClientInfo clientInfo in clientInfoEnumerator)
                    {
                        // Entries that are null, have a class id below CLIENT_CLASS_ID or carry no
                        // JSON are skipped silently. The single-item overloads throw on a bad
                        // class id instead. Existing clients are not deleted first, and ids come
                        // from the JSON.
                        if (clientInfo is not null && clientInfo.ClientClassId >= ClientUtils.CLIENT_CLASS_ID && !string.IsNullOrEmpty(clientInfo.ClientInfoJSON))
                        {
                            ClientInfo clientInfoTemp = JsonConvert.DeserializeObject<ClientInfo>(clientInfo.ClientInfoJSON);
                            batchClients.Add(clientInfoTemp.Client);
                        }
                    }

                    this.DataLayer.AddNewClients(batchClients);
                }
            }
            catch (Exception ex)
            {
                string message = "Failed to Add Clients to ProTaxDatabase";
                log.Error(message, ex);
                throw new Exception(message + ": " + ex.Message);
            }
        }

        /// <summary>
        /// AddClients to the ProTaxDatabase
        /// </summary>
        /// <param name="clientNumList">The list of client ID's (ie 99999).</param>
        public void AddClients(IStringList clientNumList)
        {
            log.Info("AddClients - Begin");
            try
            {
                // Builds the same empty module client that AddNewClient builds, but without its
                // existence check. Groups from MakeGroupsOf(100) are stored with one AddNewClients
                // call each.
                foreach (IEnumerable<string> clientNumEnumerator in (clientNumList as StringList).MakeGroupsOf<string>(100))
                {
                    List<Client> batchClients = new List<Client>();
                    foreach (string clientNum in clientNumEnumerator)
                    {
                        Client client = new Client();
                        ClientUtils.SetClientId(client, ClientUtils.ProTaxDBClientId(clientNum, this.TaxProg));
                        ClientUtils.AddClientModuleToClient(this.TaxModule, client);
                        batchClients.Add(client);
                    }

                    this.DataLayer.AddNewClients(batchClients);
                }
            }
            catch (Exception ex)
            {
                string message = "Failed to Add ClientList to ProTaxDatabase";
                log.Error(message, ex);
                throw new Exception(message + ": " + ex.Message);
            }
        }
    }
}
