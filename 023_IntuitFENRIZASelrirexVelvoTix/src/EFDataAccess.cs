/*
 * Maps e-filing data between the client-facing objects and the SQLite entities held by the
 * client's data layer. The stored data forms a chain: client, then e-filable client, then e-filing
 * type per form-set abbreviation, then e-filing record per record type and instance, then
 * statuses, then rejects per status. Lookups walk this chain level by level, and when create is
 * true they insert any missing level. Each new entity is written to the data layer as soon as it
 * is built. The class also exports flat tables of all filings and statuses, parsing stored dates
 * with dateStorageFormat, and repairs duplicate records before listing a client's filings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Intuit.Applications.FENRIZA.DatabaseService;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.TableAccess;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.PartnerSync;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.PartnerSync;
using Intuit.FENRIZA.Selrirex.VelvoTix.TableAccess;
using System.Globalization;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    internal class EFDataAccess : IEFDataAccess
    {
        /// <summary>
        /// Written only when duplicate records are repaired in CheckAndRepairDatabase.
        /// </summary>
        private static readonly log4net.ILog log = log4net.LogManager.GetLogger(typeof(EFDataAccess));

        /// <summary>
        /// Fixed-width, zero-padded UTC timestamp with milliseconds, so ordinal string order
        /// matches time order; GetCurrentStatus relies on this, GetEFStatusTable parses with it and
        /// GetEFTopStatusDataList passes it on.
        /// </summary>
        internal static string dateStorageFormat = "yyyy'-'MM'-'dd'T'HH':'mm':'ss'.'fff'Z'";

        private IDataLayer dataLayer;
        /// <summary>
        /// Supplies the data layer, the client lookups and the DDRId and TaxProg values exposed
        /// here.
        /// </summary>
        private ClientAccess clientAccess;

        public string DDRId { get { return clientAccess.DDRId; } }
        public string TaxProg { get { return clientAccess.TaxProg; } }

        /// <summary>
        /// The data layer is captured once here, although GetNewEfilableClient reads
        /// clientAccess.DataLayer again.
        /// </summary>
        public EFDataAccess(ClientAccess clientAccess)
        {
            this.clientAccess = clientAccess;
            this.dataLayer = clientAccess.DataLayer;
        }

        /// <summary>
        /// Stores a reject row linked to the status, then returns an error object built from the
        /// same arguments rather than from the stored row.
        /// </summary>
        public IEFStatusError AddError(long statusId, string errorCode, string problemMsg, string solutionMsg)
        {
            GetNewEFReject(statusId, errorCode, problemMsg, solutionMsg);
            return new EFStatusError(statusId, errorCode, problemMsg, solutionMsg);
        }

        private EfReject GetNewEFReject(long statusId, string errorCode, string problemMsg, string solutionMsg)
        {
            EfReject rejectToStore = GetNewUnstoredEFReject(statusId, errorCode, problemMsg, solutionMsg);
            dataLayer.AddNewEfReject(rejectToStore);
            return rejectToStore;
        }

        /// <summary>
        /// Builds the reject without saving it; both GetNewEFReject overloads start from it and
        /// save it themselves.
        /// </summary>
        private EfReject GetNewUnstoredEFReject(long statusId, string errorCode, string problemMsg, string solutionMsg)
        {
            return new EfReject()
            {
                Efstate = statusId,
                Rejectnum = errorCode,
                Summdesc = problemMsg,
                Soldesc = solutionMsg
            };
        }

        /// <summary>
        /// Same as AddError, but it also stores and returns the form, field and occurrence that
        /// locate the problem.
        /// </summary>
        public IEFStatusError AddErrorAndFieldInfo(long statusId, string errorCode, string problemMsg, string solutionMsg, 
                                                        string formId, string fieldId, string fieldOccurance)
        {
            GetNewEFReject(statusId, errorCode, problemMsg, solutionMsg, formId, fieldId, fieldOccurance);
            return new EFStatusError(statusId, errorCode, problemMsg, solutionMsg) 
                    { FormId=formId, FieldId = fieldId, FieldOccurance = fieldOccurance};
        }

        private EfReject GetNewEFReject(long statusId, string errorCode, string problemMsg, string solutionMsg, string formId, string fieldId, string fieldOccurance)
        {
            EfReject rejectToStore = GetNewUnstoredEFReject(statusId, errorCode, problemMsg, solutionMsg);
            rejectToStore.Forname = formId;
            rejectToStore.Flddesc = fieldId;
            rejectToStore.Formocrnc = fieldOccurance;
            dataLayer.AddNewEfReject(rejectToStore);
            return rejectToStore;
        }

        /// <summary>
        /// A new status row is always inserted. With setAsCurrent, the first existing status on
        /// this filing whose text equals status (case-sensitive) lends its Stsrelid to the new row,
        /// and the old row stays in place. Without a match, or without setAsCurrent, the row gets
        /// no Stsrelid.
        /// </summary>
        public IEFStatus AddStatus(long efilingId, string status, string date, string message, bool setAsCurrent)
        {
            if (setAsCurrent)
            {
                List<EfState> existingStatuses = dataLayer.GetEfStatusByEfilingRecTypeId(efilingId);
                foreach (EfState existingStatus in existingStatuses)
                {
                    if (existingStatus.Status == status)
                    {
                        // Returns on the first match, so later rows with the same status text are
                        // not consulted.
                        return new EFStatus(GetReplacementEfState(efilingId, status, date, message, existingStatus.Stsrelid).Id, status, date, message);
                    }
                }
            }
            return new EFStatus(GetNewEfState(efilingId, status, date, message).Id, status, date, message);
        }

        private EfState GetReplacementEfState(long efilingId, string status, string date, string message, long? stsRelId)
        {
            EfState newStatus = new EfState();
            newStatus.Efilingrectype = efilingId;
            newStatus.Status = status;
            newStatus.Statusdate = date;
            newStatus.Message = message;
            // A null stsRelId leaves Stsrelid at the entity's default.
            if (stsRelId.HasValue)
            {
                newStatus.Stsrelid = stsRelId.Value;
            }

            dataLayer.AddNewEfStatus(newStatus);
            return newStatus;
        }

        private EfState GetNewEfState(long efilingId, string status, string date, string message)
        {
            return GetReplacementEfState(efilingId, status, date, message, null);
        }

        /// <summary>
        /// Walks client, e-filable client and e-filing record in turn; any level that is missing
        /// ends the walk with null when create is false, while create true inserts it. Client
        /// creation itself is left to clientAccess.GetClient.
        /// </summary>
        public IEFiling GetEFiling(string clientNum, string efDefAbbrev, string efId, string instanceId, bool create)
        {
            Client client = clientAccess.GetClient(clientNum, create);
            if (client == null)
            {
                return null;
            }

            EfilableClient efClient = GetEfilableClient(client.Id, create);
            if (efClient == null)
            {
                return null;
            }

            EfilingRecType efRecType = GetEfilingRecType(efClient.Id, efDefAbbrev, efId, instanceId, create);
            if (efRecType == null)
            {
                return null;
            }

            return new EFiling(efRecType.Id, efId, instanceId)
            {
                PostMark = efRecType.Postmarkdt,
                SubmissionId = efRecType.Submissionid,
                IsDirectDebitIndicated = (efRecType.Drdebitind == 1L)
            };
        }

        /// <summary>
        /// Loads the record by id and copies PostMark and SubmissionId. The direct-debit flag is
        /// written only when it is true, so a false value leaves the stored flag unchanged. The
        /// record is then saved through AddNewEfilingRecType.
        /// </summary>
        public void UpdateEFiling(IEFiling efiling)
        {
            EfilingRecType efRecType = dataLayer.GetEfilingRecTypeById(efiling.Id);

            efRecType.Postmarkdt = efiling.PostMark;
            efRecType.Submissionid = efiling.SubmissionId;
            if (efiling.IsDirectDebitIndicated)
            {
                efRecType.Drdebitind = 1L;
            }

            dataLayer.AddNewEfilingRecType(efRecType);
        }

        private EfilingRecType GetEfilingRecType(long efClientId, string efDefAbbrev, string efId, string instanceId, bool create)
        {
            // An empty instance becomes null so it matches rows stored without one; a record
            // created below is then stored with null, not an empty string.
            if (string.IsNullOrEmpty(instanceId))
            {
                instanceId = null;
            }
            
            // Searches every e-filing type of this client with a matching form-set abbreviation,
            // then their records, for the first record with the same record type and instance; for
            // example, efId "R1" with an empty instance matches a stored R1 whose Instanceid is
            // null.
            EfilingRecType efRecType = dataLayer.GetEfilingTypeByEfilableClientId(efClientId).
                Where(eft => string.Equals(eft.Formsetid, efDefAbbrev)).
                SelectMany(eft => dataLayer.GetEfilingRecTypeByEfilingTypeId(eft.Id)).
                Where(efr => string.Equals(efr.Rectype, efId) && efr.Instanceid == instanceId).FirstOrDefault();

            if (efRecType == null && create)
            {
                // With create true this reuses an existing type for the abbreviation when one
                // exists and only otherwise inserts one, then adds the record under it.
                EfilingType efType = GetEfilingType(efClientId, efDefAbbrev, efId, true);
                efRecType = GetNewEfilingRecType(efType.Id, efId, instanceId);
            }
            return efRecType;
        }

        private EfilingRecType GetNewEfilingRecType(long efilingTypeId, string efId, string instanceId)
        {
            EfilingRecType newType = new EfilingRecType();
            newType.Efilingtype = efilingTypeId;
            newType.Rectype = efId;
            newType.Instanceid = instanceId;
            dataLayer.AddNewEfilingRecType(newType);
            return newType;
        }

        private EfilingType GetEfilingType(long efClientId, string efDefAbbrev, string efId, bool create)
        {
            // Find returns the first type of this client whose form-set id equals the
            // abbreviation.
            EfilingType efType = dataLayer.GetEfilingTypeByEfilableClientId(efClientId). 
                Find(e => e.Formsetid.Equals(efDefAbbrev));

            if (efType == null && create)
            {
                efType = GetNewEfilingType(efClientId, efDefAbbrev);
            }
            return efType;
        }

        private EfilingType GetNewEfilingType(long efClientId, string efDefAbbrev)
        {
            EfilingType newType = new EfilingType();
            newType.Efilableclient = efClientId;
            newType.Formsetid = efDefAbbrev;
            // The return type of a new filing type is taken from the client access's TaxProg.
            newType.Rtntype = clientAccess.TaxProg;
            dataLayer.AddNewEfilingType(newType);
            return newType;
        }

        private EfilableClient GetEfilableClient(long clientId, bool create)
        {
            EfilableClient efClient = dataLayer.GetEfilableClientByClientId(clientId);
            if (efClient == null && create)
            {
                efClient = GetNewEfilableClient(clientId);
            }
            return efClient;
        }
        private EfilableClient GetNewEfilableClient(long clientId)
        {
            EfilableClient newEfClient = new EfilableClient();
            newEfClient.Client = clientId;
            clientAccess.DataLayer.AddNewEfilableClient(newEfClient);
            return newEfClient;
        }

        /// <summary>
        /// Read-only lookup: a missing client or e-filable client yields an empty list and nothing
        /// is created. Duplicates are repaired before the records are listed.
        /// </summary>
        public IEFilingList GetEFilings(string clientNum)
        {
            EFilingList list = new EFilingList();

            Client client = clientAccess.GetClient(clientNum, false);
            if (client == null)
            {
                return list;
            }
            EfilableClient efClient = GetEfilableClient(client.Id, false);
            if (efClient == null)
            {
                return list;
            }
            // Deferred query: the types are fetched now, but each enumeration calls
            // GetEfilingRecTypeByEfilingTypeId again, so the listing loop fetches the records
            // again after CheckAndRepairDatabase has run.
            IEnumerable<EfilingRecType> efRecList = dataLayer.GetEfilingTypeByEfilableClientId(efClient.Id).
                SelectMany(eft => dataLayer.GetEfilingRecTypeByEfilingTypeId(eft.Id));

            CheckAndRepairDatabase(clientNum, efClient.Id, efRecList);

            foreach (EfilingRecType efRec in efRecList)
            {
                // A null instance is returned as an empty string, the reverse of the normalization
                // in GetEfilingRecType.
                string instanceId = (efRec.Instanceid == null ? string.Empty : efRec.Instanceid);
                EFiling efiling = new EFiling(efRec.Id, efRec.Rectype, instanceId) 
                { 
                    PostMark = efRec.Postmarkdt, 
                    SubmissionId = efRec.Submissionid, 
                    IsDirectDebitIndicated = (efRec.Drdebitind == 1L) 
                };
                list.Add(efiling);
            }
            return list;
        }
        
        /// <summary>
        /// Each error takes the stored reject's own id; the form, field and occurrence are copied
        /// only when a form name is stored.
        /// </summary>
        public IEFStatusErrorList GetStatusErrors(long statusId)
        {
            List<EfReject> rejects = dataLayer.GetEfRejectByEfStatusId(statusId);
            EFStatusErrorList list = new EFStatusErrorList();
            foreach (EfReject reject in rejects)
            {
                EFStatusError err = new EFStatusError(reject.Id, reject.Rejectnum, reject.Summdesc, reject.Soldesc);
                list.Add(err);
                if (!string.IsNullOrEmpty(reject.Forname))
                {
                    err.FormId = reject.Forname;
                    err.FieldId = reject.Flddesc;
                    err.FieldOccurance = reject.Formocrnc;
                }
            }
            return list;
        }

        /// <summary>
        /// Statuses come back in the order the data layer returns them, with no sorting.
        /// </summary>
        public IEFStatusList GetStatuses(long efilingId)
        {
            List<EfState> states = dataLayer.GetEfStatusByEfilingRecTypeId(efilingId);
            EFStatusList list = new EFStatusList();
            foreach (EfState state in states)
            {
                EFStatus status = new EFStatus((long)state.Id, state.Status, state.Statusdate, state.Message);
                list.Add(status);
            }
            return list;
        }

        /// <summary>
        /// The latest status of the e-filing: the greatest status date (stored sortable), then the
        /// last added; null when it has none.
        /// </summary>
        public IEFStatus GetCurrentStatus(long efilingId)
        {
            EfState state = dataLayer.GetEfStatusByEfilingRecTypeId(efilingId)
                .OrderByDescending(s => s.Statusdate, StringComparer.Ordinal).ThenByDescending(s => s.Id).FirstOrDefault();
            // Ordinal comparison keeps culture rules out of the ordering, so the fixed-width dates
            // sort by time.
            return state == null ? null : new EFStatus(state.Id, state.Status, state.Statusdate, state.Message);
        }

        /// <summary>
        /// Delegates to the client access; no e-filing tables are consulted.
        /// </summary>
        public bool HasEFileClient(string clientId)
        {
            return clientAccess.HasClient(clientId);
        }

        /// <summary>
        /// Deletes only the listed status ids of this filing.
        /// </summary>
        public void RemoveStatuses(long efilingId, long[] statusIds)
        {
            dataLayer.DeleteEfilingRecTypeStatuses(efilingId, statusIds);
        }

        public void RemoveStatuses(long efilingId)
        {
            // Collects the ids of every status of this filing and deletes them in a single call; a
            // filing with no statuses passes an empty array.
            long[] statusIds = dataLayer.GetEfStatusByEfilingRecTypeId(efilingId).Select(s => s.Id).ToArray();
            dataLayer.DeleteEfilingRecTypeStatuses(efilingId, statusIds);
        }

        /// <summary>
        /// Records are keyed by Rectype, or by "Rectype_InstanceId" when an instance is present. A
        /// second record with a key already seen is deleted only when some record has the same
        /// Rectype and instance, from the filing type of the last such record found. Otherwise it
        /// is kept and Add throws on the duplicate key.
        /// </summary>
        private void CheckAndRepairDatabase(string clientNum, long efilableClientId, IEnumerable<EfilingRecType> efRecList)
        {
            Dictionary<string, EfilingRecType> efTypeDictionary = new Dictionary<string, EfilingRecType>();
            foreach (EfilingRecType efRec in efRecList)
            {
                string instanceId = (efRec.Instanceid == null ? string.Empty : efRec.Instanceid);
                string efRecName = efRec.Rectype;
                if (!string.IsNullOrEmpty(instanceId))
                {
                    // For example, Rectype "R1" with instance "2" gives key "R1_2", and no
                    // instance gives "R1"; a record whose Rectype is itself "R1_2" with no
                    // instance therefore shares that key.
                    efRecName = efRec.Rectype + "_" + instanceId;
                }
                if (efTypeDictionary.ContainsKey(efRecName))
                {
                    // A repeated key triggers a rescan of every record of every filing type of
                    // this client, looking for one with the same record type and instance.
                    List<EfilingType> parentType = dataLayer.GetEfilingTypeByEfilableClientId(efilableClientId);
                    long efilingTypeId = 0;
                    foreach (EfilingType filingElement in parentType)
                    {
                        foreach (EfilingRecType recTypeElement in dataLayer.GetEfilingRecTypeByEfilingTypeId(filingElement.Id))
                        {
                            if (recTypeElement.Rectype.Equals(efRec.Rectype) && string.Equals(recTypeElement.Instanceid ?? string.Empty, instanceId))
                            {
                                // Keeps being overwritten, so the type of the last matching record
                                // found is the one used.
                                efilingTypeId = filingElement.Id;
                            }
                        }
                    }
                    // Zero means no matching record was found, and the duplicate then falls
                    // through to Add.
                    if (efilingTypeId != 0)
                    {
                        // Deletes the record seen later and skips Add, so the first record with
                        // this key stays in the dictionary.
                        dataLayer.DeleteEfilingRecType(efilingTypeId, efRec);
                        log.Info(string.Format("Duplicate records found and repaired in Database for client {0} with filing {1}", clientNum, efRecName));
                        continue;
                    }
                }
                efTypeDictionary.Add(efRecName, efRec);
            }
        }

        public IEFilingTable GetEFilingTable()
        {
            EFilingTable returnTable = new EFilingTable();

            // Loads every client's e-filing records in one call, not only those of a single
            // client.
            List<ClientEfilingRecType> allClientEfilings = dataLayer.GetAllClientEfilingRecTypes().ToList();

            foreach (ClientEfilingRecType item in allClientEfilings)
            {
                // Split keeps the text before the first dot, e.g. "1234.5" gives "1234"; an id
                // without a dot is kept whole.
                IEFilingRecord record = new EFilingRecord()
                {
                    Id = item.Id,
                    ClientNum = item.Clientid.Split('.')[0],  // Temporary workaround for client id truncation
                    EFId = item.Rectype,
                    InstanceId = item.Instanceid,
                };

                returnTable.Add(record);
            }

            return returnTable;
        }

        public IEFStatusTable GetEFStatusTable()
        {
            EFStatusTable returnTable = new EFStatusTable();

            List<EfState> efStatusViewData = dataLayer.GetAllEfStatuses();

            foreach (EfState item in efStatusViewData)
            {
                // ParseExact throws on any stored date not in dateStorageFormat, so a single
                // malformed row makes the whole table call fail.
                IEFStatusRecord returnState = new EFStatusRecord()
                {
                    EFilingId = item.Efilingrectype,
                    Status = item.Status,
                    StatusDateStr = item.Statusdate,
                    StatusDate = DateTime.ParseExact(item.Statusdate, dateStorageFormat, CultureInfo.InvariantCulture),
                };

                returnTable.Add(returnState);
            }

            return returnTable;
        }

        public IEFTopStatusDataList GetEFTopStatusDataList()
        {
            // Each view row becomes one entry, and the storage format is passed in so the entry
            // can interpret the row's dates.
            IEnumerable<EfTopStatusView> efTopStatusViewData = dataLayer.GetEFTopStatusViewData();

            EFTopStatusDataList returnFTopStatusList = new EFTopStatusDataList();

            foreach (EfTopStatusView item in efTopStatusViewData)
            {
                returnFTopStatusList.Add(new EFTopStatusData(item, dateStorageFormat));
            }
            return returnFTopStatusList;
        }

        /// <summary>
        /// Wraps each partner-sync view row as it comes from the data layer, without filtering or
        /// sorting.
        /// </summary>
        public IEFPartnerSyncDataList GetEFPartnerSyncData()
        {
            IEnumerable<EfPartnerSyncViewRecord> efPartnerSyncDataView = dataLayer.GetEFPartnerSyncViewData();

            EFPartnerSyncDataList partnerSyncDataList = new EFPartnerSyncDataList();
            foreach (EfPartnerSyncViewRecord item in efPartnerSyncDataView)
            {
                partnerSyncDataList.Add(new EFPartnerSyncData(item));
            }
            return partnerSyncDataList;
        }


    }
}
