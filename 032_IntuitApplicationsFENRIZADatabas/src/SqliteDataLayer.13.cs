using System;
using System.Collections.Generic;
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

        // Declared by IDataLayer but called by nothing in the data access service.
        public List<EfilingType> GetActiveEfilingTypesByClientId(string clientId) => throw new NotSupportedException();
        public EfBatchItemDbInfo GetEfBatchItemInfo(string clientId, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public List<EfDbKey> GetEfDbKey(string clientId, bool onlyActive) => throw new NotSupportedException();
        public EfilingTypeData GetEfilingTypeData(string clientId, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public EfilingRecType GetEfilingRecTypeByRecType(string clientId, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public EfilingRecType GetEfilingRecTypeByClientIdStateCode(string clientId, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public EfState GetEfCurrentStatusForRecType(string clientId, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public EfilingType GetEfilingTypeByClientIdStateCode(string clientId, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public IEnumerable<FindClientBySSNEINDTO> GetEfilableClientsViaSSNEIN(string ssnein, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public IEnumerable<FindClientBySSNEINDTO> GetEfilableClientsViaSSNEINAndFormSetId(string ssnein, string formsetId, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public void RollbackToLastAcceptedStatus(string clientId, string stateCode, DBRecTypeEnum dbRecTypeEnum, string[] matchingStatuses) => throw new NotSupportedException();
        public bool IsDuplicateSSN(string clientId, string stateCode) => throw new NotSupportedException();
        public List<Client> GetClientViaTaxClientId(string taxClientId, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public bool HadAnotherDuplicateSSNEfiled(string clientId, string stateCode, DBRecTypeEnum eDBRecType) => throw new NotSupportedException();
        public IEnumerable<ReportModel> GetReportInfo(string[] rectypes, string[] statuses, string file = null, string stateCode = null) => throw new NotSupportedException();
        public IEnumerable<ReportModel> GetReportInfoWithStatusHistory(string[] rectypes, string file = null, string stateCode = null) => throw new NotSupportedException();
    }
}
