using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.ProSeries.AvengerReports.Models;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public partial class SqliteDataLayer : IDataLayer
    {
        /// <summary>
        /// Every e-filing rec type with the client it belongs to (client → efilableclient →
        /// efilingtype → efilingrectype); Id is the rec type's id.
        /// </summary>
        public IEnumerable<ClientEfilingRecType> GetAllClientEfilingRecTypes()
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return (from c in context.Clients
                        join ec in context.EfilableClients on c.Id equals ec.Client
                        join t in context.EfilingTypes on ec.Id equals t.Efilableclient
                        join r in context.EfilingRecTypes on t.Id equals r.Efilingtype
                        select new ClientEfilingRecType { Id = r.Id, Clientid = c.Clientid, Rectype = r.Rectype, Instanceid = r.Instanceid })
                        .ToList();
            }
        }

        /// <summary>
        /// The latest status of each rec type (eflateststate), one row per reject of that status
        /// (or one row without reject data), for the partner sync.
        /// </summary>
        public IEnumerable<EfPartnerSyncViewRecord> GetEFPartnerSyncViewData()
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return context.Database.SqlQuery<EfPartnerSyncViewRecord>(
                    @"SELECT c.Clientid, t.Formsetid, r.Rectype, r.Instanceid, r.Submissionid, r.Postmarkdt,
                             s.Status, s.Statusdate, s.Message, j.Rejectnum, j.Summdesc, j.Soldesc
                      FROM efilingrectype r
                      JOIN efilingtype t ON t.Id = r.Efilingtype
                      JOIN efilableclient ec ON ec.Id = t.Efilableclient
                      JOIN Client c ON c.Id = ec.Client
                      JOIN eflateststate l ON l.efilingrectype = r.Id
                      JOIN efstate s ON s.Id = l.efstate
                      LEFT JOIN efreject j ON j.Efstate = s.Id
                      ORDER BY c.Clientid, r.Id, j.Id").ToList();
            }
        }

        /// <summary>
        /// The rec types of one kind (Rectype holds the DBRecTypeEnum member's name, as in
        /// GetEfilingRecTypeByEfilingTypeId) under the filing types of a state code.
        /// </summary>
        private static IQueryable<EfilingRecType> GetEfilingRecTypes(Entities context, string stateCode, DBRecTypeEnum eDBRecType)
        {
            string recType = eDBRecType.ToString();
            return context.EfilingRecTypes.Where(r => r.Rectype == recType && r.EfilingType1.Statecode == stateCode);
        }

        /// <summary>
        /// The joins from a rec type up to its client, with the filing type's FBAR row and the rec
        /// type's latest status (eflateststate), for one client id, state code and rec type.
        /// </summary>
        private const string EfRecTypeOfClient = @"
                      FROM efilingrectype r
                      JOIN efilingtype t ON t.Id = r.Efilingtype
                      JOIN efilableclient ec ON ec.Id = t.Efilableclient
                      JOIN Client c ON c.Id = ec.Client
                      LEFT JOIN effbar f ON f.Efilingtype = t.Id
                      LEFT JOIN eflateststate l ON l.efilingrectype = r.Id
                      LEFT JOIN efstate s ON s.Id = l.efstate
                      WHERE c.Clientid = @p0 AND t.Statecode = @p1 AND r.Rectype = @p2";

        /// <summary>
        /// The client's filing types marked active (Efactive 1).
        /// </summary>
        public List<EfilingType> GetActiveEfilingTypesByClientId(string clientId)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return context.EfilingTypes.Where(t => t.EfilableClient1.Client1.Clientid == clientId && t.Efactive == 1).ToList();
            }
        }

        /// <summary>
        /// What a batch item of the client's state return needs; null when the client has no such
        /// rec type. No column of the schema holds the bank product's service bureau EFIN or a
        /// numeric e-file return type: those two stay null.
        /// </summary>
        public EfBatchItemDbInfo GetEfBatchItemInfo(string clientId, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return context.Database.SqlQuery<EfBatchItemDbInfo>(
                    @"SELECT s.Status AS CurrentEFStatus, t.Rtntype AS ReturnType, ec.Fefmsbefin AS EfServiceBureauEfin,
                             NULL AS BpServiceBureauEfin, ec.Fefmclfuln AS ClientFullName, t.Formsetid AS FormsetId,
                             r.Efactive AS EfActive, t.Retchkbox AS ReturnCheckBox, t.Fextchkbox AS FirstExtCheckBox,
                             t.Amdretckbx AS AmendedReturnBox, c.Ssnein AS Ssn, t.Fefhdeefin AS Efin, t.Cnvfilname AS ConvertedFile,
                             r.Efattchind AS AttachmentsIndicator, t.Fefaudast AS AuditAssistSelected, r.Rectype AS Rectype,
                             t.Fefdmeth AS RefundMethod, t.Fefhasovrd AS HasOverride, f.Fbachkbox AS FbarCheckBox,
                             f.Amdfbackbx AS FbarAmendedCheckBox, t.Returnmode AS ReturnMode, c.Lockstaind AS LockedReturnStatus,
                             NULL AS EFReturnType" + EfRecTypeOfClient,
                    clientId, stateCode, eDBRecType.ToString()).FirstOrDefault();
            }
        }

        /// <summary>
        /// One key for each rec type (filing) of the client, with its filing type's check boxes
        /// and those of the type's estimated payment, FBAR and other payment rows.
        /// </summary>
        public List<EfDbKey> GetEfDbKey(string clientId, bool onlyActive)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return context.Database.SqlQuery<EfDbKey>(
                    @"SELECT t.Retchkbox AS ReturnCheckBox, t.Fextchkbox AS FirstExtCheckBox, t.Amdretckbx AS AmendedReturnBox,
                             e.Esp1chkbox AS FirstPaymentCheckBox, e.Esp2chkbox AS SecondPaymentCheckBox,
                             e.Esp3chkbox AS ThirdPaymentCheckBox, e.Esp4chkbox AS FourthPaymentCheckBox, t.Statecode AS StateCode,
                             t.Returnmode AS ReturnMode, f.Fbachkbox AS FbarCheckBox, f.Amdfbackbx AS FbarAmendedCheckBox,
                             r.Rectype AS RecordType, o.Ofilchkbox AS OtherFilingCheckBox
                      FROM efilingrectype r
                      JOIN efilingtype t ON t.Id = r.Efilingtype
                      JOIN efilableclient ec ON ec.Id = t.Efilableclient
                      JOIN Client c ON c.Id = ec.Client
                      LEFT JOIN efestimatedpayments e ON e.Efilingtype = t.Id
                      LEFT JOIN effbar f ON f.Efilingtype = t.Id
                      LEFT JOIN efotherpayments o ON o.Efilingtype = t.Id
                      WHERE c.Clientid = @p0 AND (@p1 = 0 OR r.Efactive = 1)
                      ORDER BY t.Id, r.Id",
                    clientId, onlyActive ? 1 : 0).ToList();
            }
        }

        /// <summary>
        /// The filing type data of the client's state return; null when the client has no such rec
        /// type. The schema holds no fed/state text and no amended FBAR count: those stay null.
        /// </summary>
        public EfilingTypeData GetEfilingTypeData(string clientId, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return context.Database.SqlQuery<EfilingTypeData>(
                    @"SELECT t.Amdretckbx AS AmendedReturnBox, r.Efattchind AS AttachmentsIndicator, t.Fefaudast AS AuditAssistSelected,
                             NULL AS BpServiceBureauEfin, ec.Fefmtplnam AS ClientLastName, t.Cnvfilname AS ConvertedFile,
                             t.Efactive AS EfActive, t.Fefhdeefin AS Efin, ec.Fefmsbefin AS EfServiceBureauEfin,
                             t.Fextchkbox AS FirstExtCheckBox, t.Formsetid AS FormsetId, t.Fefhasovrd AS HasOverride,
                             t.Fefdmeth AS RefundMethod, t.Retchkbox AS ReturnCheckBox, t.Returnmode AS ReturnMode,
                             t.Rtntype AS ReturnType, c.Ssnein AS Ssn, NULL AS FedOrState, r.Statusind AS ReturnStatusIndicator,
                             f.Fbachkbox AS FbarCheckBox, f.Amdfbackbx AS FbarAmendedCheckBox, t.Amendedcount AS AmendedCount,
                             NULL AS AmendedFbarCount" + EfRecTypeOfClient,
                    clientId, stateCode, eDBRecType.ToString()).FirstOrDefault();
            }
        }

        /// <summary>
        /// The client's rec type with its statuses loaded.
        /// </summary>
        public EfilingRecType GetEfilingRecTypeByRecType(string clientId, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return GetEfilingRecTypes(context, stateCode, eDBRecType).Include(r => r.EfStates)
                    .Where(r => r.EfilingType1.EfilableClient1.Client1.Clientid == clientId).FirstOrDefault();
            }
        }

        public EfilingRecType GetEfilingRecTypeByClientIdStateCode(string clientId, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return GetEfilingRecTypes(context, stateCode, eDBRecType)
                    .Where(r => r.EfilingType1.EfilableClient1.Client1.Clientid == clientId).FirstOrDefault();
            }
        }

        /// <summary>
        /// The latest status of the client's rec type, as eflateststate takes it: greatest status
        /// date, then the last added; null when it has none.
        /// </summary>
        public EfState GetEfCurrentStatusForRecType(string clientId, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return GetEfilingRecTypes(context, stateCode, eDBRecType)
                    .Where(r => r.EfilingType1.EfilableClient1.Client1.Clientid == clientId)
                    .SelectMany(r => r.EfStates).OrderByDescending(s => s.Statusdate).ThenByDescending(s => s.Id).FirstOrDefault();
            }
        }

        /// <summary>
        /// The filing type of the state code that holds the client's rec type.
        /// </summary>
        public EfilingType GetEfilingTypeByClientIdStateCode(string clientId, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return GetEfilingRecTypes(context, stateCode, eDBRecType)
                    .Where(r => r.EfilingType1.EfilableClient1.Client1.Clientid == clientId).Select(r => r.EfilingType1).FirstOrDefault();
            }
        }

        /// <summary>
        /// The clients with this SSN/EIN that have the rec type for the state code, with its status
        /// indicator.
        /// </summary>
        public IEnumerable<FindClientBySSNEINDTO> GetEfilableClientsViaSSNEIN(string ssnein, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return GetEfilingRecTypes(context, stateCode, eDBRecType)
                    .Where(r => r.EfilingType1.EfilableClient1.Client1.Ssnein == ssnein)
                    .Select(r => new FindClientBySSNEINDTO { ClientId = r.EfilingType1.EfilableClient1.Client1.Clientid, StatusInd = r.Statusind })
                    .ToList();
            }
        }

        /// <summary>
        /// As GetEfilableClientsViaSSNEIN, within one form set.
        /// </summary>
        public IEnumerable<FindClientBySSNEINDTO> GetEfilableClientsViaSSNEINAndFormSetId(string ssnein, string formsetId, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                return GetEfilingRecTypes(context, stateCode, eDBRecType)
                    .Where(r => r.EfilingType1.EfilableClient1.Client1.Ssnein == ssnein && r.EfilingType1.Formsetid == formsetId)
                    .Select(r => new FindClientBySSNEINDTO { ClientId = r.EfilingType1.EfilableClient1.Client1.Clientid, StatusInd = r.Statusind })
                    .ToList();
            }
        }

        /// <summary>
        /// Removes, with their rejects, the statuses of the client's rec type that are newer (in
        /// eflateststate's order) than its latest status named in matchingStatuses, so that one is
        /// current again. Nothing changes when no status matches.
        /// </summary>
        public void RollbackToLastAcceptedStatus(string clientId, string stateCode, DBRecTypeEnum dbRecTypeEnum, string[] matchingStatuses)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                IQueryable<EfState> statuses = GetEfilingRecTypes(context, stateCode, dbRecTypeEnum)
                    .Where(r => r.EfilingType1.EfilableClient1.Client1.Clientid == clientId).SelectMany(r => r.EfStates);
                EfState last = statuses.Where(s => matchingStatuses.Contains(s.Status))
                    .OrderByDescending(s => s.Statusdate).ThenByDescending(s => s.Id).FirstOrDefault();
                if (last != null)
                {
                    DeleteEFStatuses(context, statuses.Where(s => s.Efilingrectype == last.Efilingrectype
                        && (s.Statusdate.CompareTo(last.Statusdate) > 0 || (s.Statusdate == last.Statusdate && s.Id > last.Id))));
                    context.SaveChanges();
                }
            }
        }

        /// <summary>
        /// Whether another client with the client's SSN/EIN (none when it has none) has a filing
        /// type for the state code.
        /// </summary>
        public bool IsDuplicateSSN(string clientId, string stateCode)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                IQueryable<string> ssn = context.Clients.Where(c => c.Clientid == clientId && c.Ssnein != null && c.Ssnein != "").Select(c => c.Ssnein);
                return context.EfilingTypes.Any(t => t.Statecode == stateCode && t.EfilableClient1.Client1.Clientid != clientId
                    && ssn.Contains(t.EfilableClient1.Client1.Ssnein));
            }
        }

        /// <summary>
        /// The clients with this tax client id that have the rec type for the state code.
        /// </summary>
        public List<Client> GetClientViaTaxClientId(string taxClientId, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                IQueryable<EfilingRecType> recTypes = GetEfilingRecTypes(context, stateCode, eDBRecType);
                return context.Clients.Where(c => c.Txclntid == taxClientId && recTypes.Any(r => r.EfilingType1.EfilableClient1.Client == c.Id)).ToList();
            }
        }

        /// <summary>
        /// Whether another client with the client's SSN/EIN has e-filed the rec type for the state
        /// code: its rec type carries a submission id.
        /// </summary>
        public bool HadAnotherDuplicateSSNEfiled(string clientId, string stateCode, DBRecTypeEnum eDBRecType)
        {
            using (var context = this.SqliteDB.GetEntities())
            {
                IQueryable<string> ssn = context.Clients.Where(c => c.Clientid == clientId && c.Ssnein != null && c.Ssnein != "").Select(c => c.Ssnein);
                return GetEfilingRecTypes(context, stateCode, eDBRecType).Any(r => r.Submissionid != null && r.Submissionid != ""
                    && r.EfilingType1.EfilableClient1.Client1.Clientid != clientId && ssn.Contains(r.EfilingType1.EfilableClient1.Client1.Ssnein));
            }
        }

        // ReportModel, the row type of these two, holds no field in the first commit: there is nothing they could fill.
        public IEnumerable<ReportModel> GetReportInfo(string[] rectypes, string[] statuses, string file = null, string stateCode = null) => throw new NotSupportedException();
        public IEnumerable<ReportModel> GetReportInfoWithStatusHistory(string[] rectypes, string file = null, string stateCode = null) => throw new NotSupportedException();
    }
}
