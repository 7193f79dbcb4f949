// Does the tax program's part for 032's data layer (IDataLayer) on its own rows: the e-file grid
// views, the client lookups by SSN/EIN and tax client id, the duplicate SSN checks, a state
// return's batch item, keys, type data, rec types and status, and the rollback to the last
// accepted status. Job "eflookups" of TaxData.exe.
using System;
using System.Collections.Generic;
using System.Linq;
using Intuit.Applications.FENRIZA.DatabaseService;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;

namespace TaxData
{
    public static class EFileLookups
    {
        public const string Accepted = "Accepted";

        /// <summary>
        /// The data layer the tax program's library opens on the file (tax year 2019, no key), after
        /// the service is configured as at start (which sets Entity Framework's SQLite provider).
        /// </summary>
        public static IDataLayer Open(string db)
        {
            Program.Open(db, "I");
            return new SqliteDataLayer(new SqliteDB(db, "", 30, 2019));
        }

        private static EfilingRecType RecType(string recType, long active, string submissionId, params string[] statuses)
        {
            var r = new EfilingRecType { Rectype = recType, Efactive = active, Submissionid = submissionId, Statusind = statuses.Length, Efattchind = 0 };
            for (int i = 0; i < statuses.Length; i++)
                r.EfStates.Add(new EfState { Status = statuses[i], Statusdate = "2019-04-1" + i + "T09:00:00.000Z", Message = statuses[i].ToLowerInvariant() });
            return r;
        }

        private static EfilingType Type(string stateCode, string formSet, long active, params EfilingRecType[] recTypes)
        {
            var t = new EfilingType { Statecode = stateCode, Formsetid = formSet, Rtntype = "I", Efactive = active, Retchkbox = 1, Fextchkbox = 0,
                                      Amdretckbx = 0, Returnmode = 1, Fefhdeefin = "200002", Cnvfilname = stateCode + ".cnv", Fefdmeth = "DD", Amendedcount = 0 };
            foreach (var r in recTypes)
                t.EfilingRecTypes.Add(r);
            return t;
        }

        private static Client Client(string clientId, string name, string ssn, params EfilingType[] types)
        {
            var c = new Client { Clientid = clientId, Clientname = name, Returntype = "I", Ssnein = ssn, Txclntid = "TX-" + clientId, Lockstaind = 0 };
            var ec = new EfilableClient { Fefmclfuln = name, Fefmtplnam = name.Split(' ').Last(), Fefmsbefin = "100001" };
            foreach (var t in types)
                ec.EfilingTypes.Add(t);
            c.EfilableClients.Add(ec);
            return c;
        }

        /// <summary>
        /// 5001 and 5002 share an SSN, 5003 has its own. 5001's federal return (estimated payments
        /// and FBAR checked) was accepted; its California return was accepted, sent again and
        /// rejected; its extension is inactive, and so is its New York filing type.
        /// </summary>
        public static void AddClients(IDataLayer layer)
        {
            var us = Type("US", "US", 1, RecType("Return", 1, "SUB-5001-US", "Created", "Transmitted", Accepted), RecType("Extension", 0, null));
            us.EfEstimatedPayments.Add(new EfEstimatedPayment { Fefcpbd = 1, Esp1chkbox = 1 });
            us.EfFbars.Add(new EfFbar { Fbachkbox = 1 });
            var ca = Type("CA", "CA", 1, RecType("Return", 1, "SUB-5001-CA", "Transmitted", Accepted, "Transmitted", "Rejected"));
            layer.AddNewClient(Client("5001", "Ada Lovelace", "123-45-6789", us, ca, Type("NY", "NY", 0)));
            layer.AddNewClient(Client("5002", "Ada King", "123-45-6789", Type("US", "USNR", 1, RecType("Return", 1, "SUB-5002-US", "Transmitted"))));
            layer.AddNewClient(Client("5003", "Charles Babbage", "987-65-4321", Type("US", "US", 1, RecType("Return", 1, "SUB-5003-US", "Transmitted"))));
            EfState rejected = layer.GetEfCurrentStatusForRecType("5001", "CA", DBRecTypeEnum.Return);
            layer.AddNewEfReject(new EfReject { Efstate = rejected.Id, Rejectnum = "R0001", Summdesc = "Missing SSN" });
        }

        private static string Rows(IEnumerable<object> rows) =>
            string.Join("; ", rows.Cast<CoreEFView>().Select(v => v.CLIENTID + " " + v.STATECODE + " " + v.RECTYPE + " " + v.EFSTATUS_STATUS + " cpbd " + v.FEFCPBD));

        private static string Ids(IEnumerable<FindClientBySSNEINDTO> found) => string.Join(",", found.Select(f => f.ClientId + " (ind " + f.StatusInd + ")"));

        public static void Run(string db)
        {
            IDataLayer layer = Open(db);
            AddClients(layer);
            Console.WriteLine("grid all: " + Rows(layer.GetEFViewDataCoreAll()));
            Console.WriteLine("grid pending: " + Rows(layer.GetEFViewDataCorePending(Accepted)));
            Console.WriteLine("grid accepted: " + Rows(layer.GetEFViewDataCoreAccepted(Accepted)));

            Console.WriteLine("by SSN 123-45-6789, US Return: " + Ids(layer.GetEfilableClientsViaSSNEIN("123-45-6789", "US", DBRecTypeEnum.Return)));
            Console.WriteLine("by SSN and form set USNR: " + Ids(layer.GetEfilableClientsViaSSNEINAndFormSetId("123-45-6789", "USNR", "US", DBRecTypeEnum.Return)));
            Console.WriteLine("by tax client id TX-5001: " + string.Join(",", layer.GetClientViaTaxClientId("TX-5001", "US", DBRecTypeEnum.Return).Select(c => c.Clientid + " " + c.Clientname)));
            foreach (var id in new[] { "5001", "5003" })
                Console.WriteLine(id + ": duplicate SSN " + layer.IsDuplicateSSN(id, "US") + ", another e-filed " + layer.HadAnotherDuplicateSSNEfiled(id, "US", DBRecTypeEnum.Return));

            EfBatchItemDbInfo item = layer.GetEfBatchItemInfo("5001", "CA", DBRecTypeEnum.Return);
            Console.WriteLine("batch item 5001 CA: " + item.Rectype + " " + item.CurrentEFStatus + ", " + item.ClientFullName + ", SSN " + item.Ssn
                + ", form set " + item.FormsetId + ", EFIN " + item.Efin + ", SB EFIN " + item.EfServiceBureauEfin + ", return box " + item.ReturnCheckBox);
            Console.WriteLine("keys 5001 (active): " + string.Join("; ", layer.GetEfDbKey("5001", true).Select(k => k.StateCode + " " + k.RecordType
                + " return " + k.ReturnCheckBox + " pay1 " + k.FirstPaymentCheckBox + " fbar " + k.FbarCheckBox)) + "; all: " + layer.GetEfDbKey("5001", false).Count);
            EfilingTypeData data = layer.GetEfilingTypeData("5001", "CA", DBRecTypeEnum.Return);
            Console.WriteLine("type data 5001 CA: " + data.ClientLastName + ", form set " + data.FormsetId + ", mode " + data.ReturnMode + ", refund " + data.RefundMethod
                + ", status ind " + data.ReturnStatusIndicator + ", amended " + data.AmendedCount);
            EfilingRecType withStatuses = layer.GetEfilingRecTypeByRecType("5001", "CA", DBRecTypeEnum.Return);
            EfilingType type = layer.GetEfilingTypeByClientIdStateCode("5001", "CA", DBRecTypeEnum.Return);
            Console.WriteLine("rec type 5001 CA: " + withStatuses.Rectype + " " + withStatuses.Submissionid + ", statuses "
                + string.Join(",", withStatuses.EfStates.OrderBy(s => s.Id).Select(s => s.Status)) + "; by client id and state: #"
                + layer.GetEfilingRecTypeByClientIdStateCode("5001", "CA", DBRecTypeEnum.Return).Id + " of type #" + type.Id + " " + type.Statecode);
            Console.WriteLine("active filing types 5001: " + string.Join(",", layer.GetActiveEfilingTypesByClientId("5001").Select(t => t.Statecode)));
            Console.WriteLine("current status 5001 CA: " + layer.GetEfCurrentStatusForRecType("5001", "CA", DBRecTypeEnum.Return).Status);
            layer.RollbackToLastAcceptedStatus("5001", "CA", DBRecTypeEnum.Return, new[] { Accepted });
            EfState current = layer.GetEfCurrentStatusForRecType("5001", "CA", DBRecTypeEnum.Return);
            Console.WriteLine("after rollback: " + current.Status + " " + current.Statusdate + ", statuses "
                + string.Join(",", layer.GetEfilingRecTypeByRecType("5001", "CA", DBRecTypeEnum.Return).EfStates.OrderBy(s => s.Id).Select(s => s.Status)));
        }
    }
}
