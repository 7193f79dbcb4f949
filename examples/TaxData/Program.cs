// Does the tax program's part for the data access service (023): the tax program creates
// DataAccessService through COM, configures it and calls its access objects. Here it is created
// directly. Usage: TaxData.exe <database file> <job>..., jobs: bootstrap clients efile returns taxlaw
// appointments repair eflookups (or all).
using System;
using System.IO;
using System.Linq;
using Intuit.FENRIZA.Selrirex.VelvoTix;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.DBRepair;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.DBRepair;

namespace TaxData
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.WriteLine("usage: TaxData.exe <database file> bootstrap|clients|efile|returns|taxlaw|appointments|repair|eflookups|all ...");
                return 2;
            }
            string db = Path.GetFullPath(args[0]);
            var jobs = args.Skip(1).SelectMany(j => j == "all" ? new[] { "bootstrap", "clients", "efile", "returns", "taxlaw", "appointments", "repair", "eflookups" } : new[] { j });
            foreach (var job in jobs)
            {
                Console.WriteLine("== " + job);
                switch (job)
                {
                    case "bootstrap": Bootstrap(db); break;
                    case "clients": Clients(db); break;
                    case "efile": EFile(db); break;
                    case "returns": Returns(db); break;
                    case "taxlaw": TaxLaw(db); break;
                    case "appointments": Appointments(db); break;
                    case "repair": Repair(db); break;
                    case "eflookups": EFileLookups.Run(db); break;
                    default: Console.WriteLine("unknown job " + job); return 2;
                }
            }
            return 0;
        }

        /// <summary>What the tax program does at start: configure and initialise the service.</summary>
        public static IDataAccessService Open(string db, string taxProg, string taxYear = "2019")
        {
            IDataAccessService service = new DataAccessService();
            IDataAccessConfiguration cfg = service.CreateDataAccessConfiguration();
            cfg.DBLocation = db;
            cfg.EncryptionKey = "";     // the encryption codec exists only in the Windows builds of SQLite
            cfg.TaxProg = taxProg;
            cfg.TaxYear = taxYear;
            cfg.DDRId = "DDR1";
            cfg.BusyTimeOut = 30;
            service.InitDataAccess(cfg);
            return service;
        }

        public static void Bootstrap(string db)
        {
            var service = Open(db, "I");
            Console.WriteLine("version mismatch: " + service.HasDBVersionMismatch());
            Console.WriteLine("integrity: " + service.IsDatabaseIntegrated());
            service.BackupDatabase(".bak");
            Console.WriteLine("backup written: " + File.Exists(db + ".bak"));
        }

        public static void Clients(string db)
        {
            foreach (var taxProg in new[] { "I", "P", "C", "S", "F", "R", "T", "N", "B" })
            {
                IClientAccess clients = Open(db, taxProg).RetrieveClientAccess();
                clients.AddClient("1001");
                clients.AddClients(new StringList { "1002", "1003" });
                IClientInfo info = clients.GetClientInfo("1001");
                clients.AddClientByClientInfo(info.ClientInfoJSON, "1004", false);
                clients.CopyClient("1001", "1005");
                clients.DeleteClient("1002");
                clients.DeleteClients(new StringList { "1003" });
                var list = clients.GetClientInfosByClientNumbers(new StringList { "1001", "1004", "1005", "1002" });
                Console.WriteLine(taxProg + ": clients " + string.Join(",", ((ClientInfoList)list).Select(c => c.ClientNum))
                    + "; 1001 record size " + info.RecordSize);
            }
        }

        public static void EFile(string db)
        {
            IEFDataAccess ef = Open(db, "I").RetrieveEFDataAccess(null);
            IEFiling filing = ef.GetEFiling("2001", "US", "FED", "", true);
            filing.PostMark = "2019-04-10";
            filing.SubmissionId = "SUB-2001";
            ef.UpdateEFiling(filing);
            IEFiling state = ef.GetEFiling("2001", "CA", "CA540", "1", true);
            IEFStatus created = ef.AddStatus(filing.Id, "Created", "2019-04-10T09:00:00.000Z", "created", false);
            IEFStatus sent = ef.AddStatus(filing.Id, "Transmitted", "2019-04-11T09:00:00.000Z", "sent", false);
            ef.AddStatus(filing.Id, "Transmitted", "2019-04-12T09:00:00.000Z", "sent again", true);
            IEFStatus rejected = ef.AddStatus(state.Id, "Rejected", "2019-04-13T09:00:00.000Z", "rejected", false);
            ef.AddError(rejected.Id, "R0001", "Missing SSN", "Enter the SSN");
            ef.AddErrorAndFieldInfo(rejected.Id, "R0002", "Bad ZIP", "Fix the ZIP", "F540", "ZIP", "1");
            Console.WriteLine("filings of 2001: " + string.Join(", ", ((System.Collections.Generic.IEnumerable<IEFiling>)ef.GetEFilings("2001")).Select(f => f.EFId + "#" + f.Id + " " + f.SubmissionId)));
            Console.WriteLine("statuses of FED: " + string.Join(", ", ((System.Collections.Generic.IEnumerable<IEFStatus>)ef.GetStatuses(filing.Id)).Select(x => x.Status + " " + x.Date + " " + x.Message)));
            Console.WriteLine("current FED status: " + ef.GetCurrentStatus(filing.Id).Status);
            Console.WriteLine("errors of CA status: " + string.Join(", ", ((System.Collections.Generic.IEnumerable<IEFStatusError>)ef.GetStatusErrors(rejected.Id)).Select(e => e.ErrorCode + " " + e.FormId)));
            Console.WriteLine("table rows: " + ef.GetEFilingTable().Count + " filings, " + ef.GetEFStatusTable().Count + " statuses");
            Console.WriteLine("top statuses: " + string.Join(", ", ((System.Collections.Generic.IEnumerable<IEFTopStatusData>)ef.GetEFTopStatusDataList()).Select(t => t.ClientNum + " " + t.EFId + " " + t.Status)));
            Console.WriteLine("partner sync: " + string.Join(", ", ((System.Collections.Generic.IEnumerable<Intuit.FENRIZA.Selrirex.VelvoTix.Interface.PartnerSync.IEFPartnerSyncData>)ef.GetEFPartnerSyncData()).Select(t => t.Clientid + " " + t.Rectype + " " + t.Status + " " + t.Rejectnum)));
            ef.RemoveStatuses(filing.Id, new[] { created.Id });
            ef.RemoveStatuses(state.Id);
            Console.WriteLine("after removal: FED " + ef.GetStatuses(filing.Id).Count + ", CA " + ef.GetStatuses(state.Id).Count + "; has e-file client 2001: " + ef.HasEFileClient("2001"));
        }
        /// <summary>
        /// The columns of the tax program's client grid: every field of the return and of its
        /// module part, taxpayer, spouse, organisation and contacts, as "Part.Field" paths.
        /// </summary>
        private static void AddGridColumns(StringList columns, Type dto, Type entity, string prefix, string otherModulePart)
        {
            foreach (var property in dto.GetProperties().Where(p => p.Name != otherModulePart))
            {
                var stored = entity.GetProperty(property.Name);
                if (stored == null)
                    continue;
                Type type = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
                if (type.IsPrimitive || type == typeof(string) || type == typeof(DateTime) || type == typeof(Guid) || type == typeof(decimal))
                {
                    if (stored.PropertyType == property.PropertyType)
                        columns.Add(prefix + property.Name);
                }
                else if (!typeof(System.Collections.IEnumerable).IsAssignableFrom(type) && prefix.Split('.').Length < 4)
                {
                    AddGridColumns(columns, property.PropertyType, stored.PropertyType, prefix + property.Name + ".", otherModulePart);
                }
            }
        }

        public static void Returns(string db)
        {
            ITaxReturnAccess returns = Open(db, "I").GetTaxReturnAccess();
            foreach (var module in new[] { "I", "P" })
            {
                IDefaultFields defaults = returns.GetDefaultFields();
                defaults.Add("Preparer", "JD");
                defaults.Add("FirmNumber", "7");
                ITaxReturn added = returns.AddTaxReturn("3001", module, defaults);
                ITaxReturn opened = returns.OpenTaxReturn("3001", module);
                string amount = module == "I" ? "C7_WAGES" : "C7_ORDINC";
                opened.SetFieldValue(amount, "52000");
                opened.SetFieldValue("Status.Review", "1");
                opened.SetFieldValue("ResidentState", "CA");
                returns.CloseTaxReturn("3001", module);
                ITaxReturn read = returns.GetTaxReturnByClientNumber("3001", module);
                Console.WriteLine(module + ": 3001 preparer " + read.GetFieldValue("Preparer") + ", " + amount + " " + read.GetFieldValue(amount)
                    + ", review " + read.GetFieldValue("Status.Review") + ", state " + read.GetFieldValue("ResidentState"));
                ITaxReturn copy = returns.CopyTaxReturn(read, "3002", true);
                string json = returns.GetTaxReturnJSONByClientNumber("3001", module);
                returns.AddTaxReturnByJSON(json, "3003", module);
                returns.AddTaxReturn("3004", module, null);
                var exists = returns.DoesTaxReturnExistByClientNumberList(new StringList { "3001", "3002", "3003", "3009" }, module);
                Console.WriteLine(module + ": exists 3001..3003,3009: " + string.Join(",", ((System.Collections.Generic.IDictionary<string, string>)exists).Select(e => e.Key + "=" + e.Value))
                    + "; count " + returns.GetTaxReturnsCountByModuleChar(module) + "; JSON " + json.Length + " chars");
                var numbers = returns.GetClientNumbers(new StringList { added.TaxReturnID.ToString(), copy.TaxReturnID.ToString() }, module);
                Console.WriteLine(module + ": client numbers by id: " + string.Join(",", ((System.Collections.Generic.IDictionary<string, string>)numbers).Values)
                    + "; next auto number " + returns.GetNextAutoClientNumber(module));
                var columns = new StringList { amount, "Status.Review" };
                AddGridColumns(columns, typeof(Intuit.Applications.FENRIZA.DatabaseService.Providers.Core.GridTaxReturnDto),
                    typeof(Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.TaxReturn), "", module == "I" ? "PARTaxReturn" : "INDTaxReturn");
                ITaxReturnList grid = returns.GetAllTaxReturnsByModuleChar(module, columns);
                Console.WriteLine(module + ": grid " + string.Join("; ", ((System.Collections.Generic.IEnumerable<ITaxReturn>)grid).Select(t => t.ClientNumber + " " + t.GetFieldValue("Preparer") + " " + t.GetFieldValue(amount))));
                ITaxReturn cached = returns.GetTaxReturnByClientNumber("3002", module);
                cached.SetFieldValue("Reviewer", "RS");
                returns.SaveCachedTaxReturns();
                returns.DeleteTaxReturnByClientNumber("3003", module);
                returns.DeleteTaxReturnsByClientNumbers(new StringList { "3004" }, module);
                Console.WriteLine(module + ": after delete: " + string.Join(",", ((System.Collections.Generic.IEnumerable<ITaxReturn>)returns.GetAllTaxReturnsWithoutTransactionsByModuleChar(module, columns)).Select(t => t.ClientNumber + " " + t.GetFieldValue("Reviewer"))));
            }
            try
            {
                returns.AddTaxReturn("3001", "C", null);
            }
            catch (Exception ex)
            {
                Console.WriteLine("C: " + ex.Message.Split('\n')[0]);
            }
        }
        public static void TaxLaw(string db)
        {
            IDataAccessService service = Open(db, "I");
            ITaxLawAccess taxLaw = service.GetTaxLawAccess();
            var rules = (TaxLawRuleList)taxLaw.GetAllTaxLawRulesByModule("I");
            Console.WriteLine("I: version " + taxLaw.GetTaxLawVersionByModule("I") + ", rules " + string.Join(", ", rules.Select(r => r.FieldIdentifier + " v" + r.TaxLawVersion)));
            ITaxLawRule changed = rules[0];
            changed.TaxLawDescription = "Standard deduction (2019)";
            changed.TaxLawVersion = 2;
            ITaxLawRule added = taxLaw.GetTaxLawRule();
            added.TaxLawName = "Child credit";
            added.TaxLawDescription = "Child tax credit";
            added.TaxLawVersion = 2;
            added.ModuleID = 1;
            added.FieldIdentifier = "C8_CHILDCR";
            ITaxLawRuleList update = taxLaw.GetTaxLawRuleList();
            update.Add(changed);
            update.Add(added);
            Console.WriteLine("add or update: " + taxLaw.AddOrUpdateTaxLawRulesByModule(update, "I"));
            rules = (TaxLawRuleList)taxLaw.GetAllTaxLawRulesByModule("I");
            Console.WriteLine("I: version " + taxLaw.GetTaxLawVersionByModule("I") + ", rules " + string.Join(", ", rules.Select(r => r.FieldIdentifier + " v" + r.TaxLawVersion + " " + r.TaxLawDescription)));
        }

        public static void Appointments(string db)
        {
            IAppointmentManagerServices manager = Open(db, "I").GetAppointmentManagerServices();
            IAppointmentAccess appointments = manager.GetAppointmentService();
            DateTime day = DateTime.Today.AddDays(7).AddHours(10);
            var first = appointments.AddAppointment(new Appointment { PreparerID = 1, ClientID = "1001", ClientName = "Ann Lee", TaxModule = 1, IsClientInDB = true,
                AppointmentType = 1, AppointmentDateTime = day, AppointmentLocation = "Office", AppointmentDuration = 30 });
            appointments.AddAppointment(new Appointment { PreparerID = 2, ClientID = "1001", ClientName = "Ann Lee", TaxModule = 1, IsClientInDB = true,
                AppointmentType = 1, AppointmentDateTime = day.AddDays(3), AppointmentLocation = "Home", AppointmentDuration = 60 });
            appointments.AddAppointment(new Appointment { PreparerID = 1, ClientID = "1004", ClientName = "Old visit", TaxModule = 1,
                AppointmentType = 1, AppointmentDateTime = DateTime.Today.AddYears(-2), AppointmentLocation = "Office", AppointmentDuration = 30 });
            var series = new AppointmentList();
            for (int week = 0; week < 3; week++)
                series.Add(new Appointment { PreparerID = 1, ClientID = "1005", ClientName = "Bob Ray", TaxModule = 1, IsRecurring = true,
                    AppointmentType = 2, AppointmentDateTime = day.AddDays(7 * week).AddHours(2), AppointmentLocation = "Office", AppointmentDuration = 15 });
            var weekly = new RecurringDetail { StartTime = day.AddHours(2), EndTime = day.AddDays(14).AddHours(2), Occurs = 1, EveryX = 1 };
            appointments.AddRecurringAppointment(series, weekly);
            first.AppointmentLocation = "Meeting room";
            appointments.UpdateAppointment(first);
            Console.WriteLine("appointment " + first.AppointmentID + " at " + appointments.GetAppointmentLocationByID(first.AppointmentID)
                + ", preparer " + appointments.GetAppointmentPreparerByID(first.AppointmentID) + "; series " + weekly.RecurringDetailID
                + " of " + appointments.GetRecurringDetailByID(weekly.RecurringDetailID).EndTime.ToShortDateString());
            Console.WriteLine("preparer 1: " + appointments.GetAppointmentsByPreparerID(1).Count + ", client 1001: " + appointments.GetAppointmentsByClientIDAndTaxModule("1001", 1).Count
                + ", next week: " + appointments.GetAllAppointmentsByDateRange(day.Date, day.Date.AddDays(6)).Count
                + ", next week for preparer 2: " + appointments.GetAppointmentsByDateRangeAndPreparerID(day.Date, day.Date.AddDays(6), 2).Count
                + ", all: " + appointments.GetAllAppointments().Count);
            Console.WriteLine("soonest for 1001: " + appointments.GetSoonestAppointmentIDByClientIDAndTaxModule("1001", 1)
                + ", soonest per client: " + string.Join(",", ((AppointmentCacheDictionary)appointments.GetAllSoonestAppointmentsByTaxModule(1)).Select(c => c.Key + "=" + c.Value.AppointmentID))
                + ", old ones: " + appointments.HasAnyOldAppointment());
            appointments.DeleteRecurringAppointment(weekly.RecurringDetailID);
            appointments.DeleteAppointment(first.AppointmentID);
            Console.WriteLine("left after deleting the series and " + first.AppointmentID + ": " + appointments.GetAllAppointments().Count);
            appointments.DeleteOldAppointments();
            Console.WriteLine("left after deleting old appointments: " + appointments.GetAllAppointments().Count + ", old ones: " + appointments.HasAnyOldAppointment());

            IToDoAccess todos = manager.GetToDoService();
            IToDo call = todos.AddToDoItem(new ToDo { PreparerID = 1, CreatedOn = DateTime.Now, Description = "Call Ann", Priority = 1 });
            todos.AddToDoItem(new ToDo { PreparerID = 1, CreatedOn = DateTime.Now, Description = "File extension", Priority = 2 });
            call.Description = "Call Ann about the W-2";
            todos.UpdateToDoItemByToDoID(call);
            todos.UpdateStatusByToDoID(call.ToDoID, true);
            Console.WriteLine("to-dos of preparer 1: " + string.Join(", ", ((ToDoList)todos.GetToDoItemsByPreparerID(1)).Select(t => t.Description + (t.Status ? " (done)" : ""))));
            todos.DeleteCompletedItems();
            Console.WriteLine("after clean-up: " + todos.GetAllToDoItems().Count + "; " + todos.GetToDoItemByToDoID(call.ToDoID)?.Description);
        }

        public static void Repair(string db)
        {
            IDBRepairAccess repair = Open(db, "I").GetDBRepairAccess();
            foreach (var entry in ((DBRepairReport)repair.ExecuteVacuumCommand()).Concat((DBRepairReport)repair.ExecuteCloneCommand()))
                Console.WriteLine(entry.Key + ": " + entry.Value + " " + entry.Caption + " " + entry.Information);
            Console.WriteLine("integrity after clone: " + Open(db, "I").IsDatabaseIntegrated());
        }
    }
}
