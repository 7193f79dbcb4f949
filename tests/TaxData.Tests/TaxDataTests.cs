using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.DBRepair;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using Xunit;
using static TaxData.Program;

namespace TaxData.Tests
{
    // One class: the data access service keeps its lookups and EF configuration per process.
    public class TaxDataTests : IDisposable
    {
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "taxdata-" + Guid.NewGuid().ToString("N"));
        private string Db => Path.Combine(_folder, "tax.db");

        public TaxDataTests() { Directory.CreateDirectory(_folder); }

        public void Dispose()
        {
            GC.Collect();
            GC.WaitForPendingFinalizers();
            try { Directory.Delete(_folder, true); } catch (IOException) { }
        }

        [Fact]
        public void Bootstrap_CreatesTheSchema_BacksUpAnIntactFile_AndPatchesOnlyItsTaxYear()
        {
            var service = Open(Db, "I");
            Assert.False(service.HasDBVersionMismatch());
            Assert.True(service.IsDatabaseIntegrated());
            service.BackupDatabase(".bak");
            Assert.True(File.Exists(Db + ".bak"));

            SetUserVersion(15);
            Assert.True(Open(Db, "I", "2020").HasDBVersionMismatch());   // dbPatch16 is for 2019 only
            Assert.False(Open(Db, "I").HasDBVersionMismatch());          // patched to 16
        }

        [Fact]
        public void Clients_AreAddedCopiedAndDeleted_ForEveryTaxModule()
        {
            foreach (var taxProg in new[] { "I", "P", "C", "S", "F", "R", "T", "N", "B" })
            {
                IClientAccess clients = Open(Db, taxProg).RetrieveClientAccess();
                clients.AddClients(new StringList { "1", "2" });
                clients.AddClientByClientInfo(clients.GetClientInfo("1").ClientInfoJSON, "3", false);
                clients.CopyClient("1", "4");
                clients.DeleteClient("2");
                var found = (ClientInfoList)clients.GetClientInfosByClientNumbers(new StringList { "1", "2", "3", "4" });
                Assert.Equal(new[] { "1", "3", "4" }, found.Select(c => c.ClientNum).OrderBy(n => n));
                Assert.Throws<Exception>(() => clients.AddClientByClientInfo(clients.GetClientInfo("1").ClientInfoJSON, "3", false));
            }
        }

        [Fact]
        public void EFile_StatusesReplaceBySetAsCurrent_AndFeedTheTablesAndViews()
        {
            IEFDataAccess ef = Open(Db, "I").RetrieveEFDataAccess(null);
            IEFiling filing = ef.GetEFiling("10", "US", "FED", "", true);
            Assert.Null(ef.GetEFiling("11", "US", "FED", "", false));
            ef.AddStatus(filing.Id, "Transmitted", "2019-04-11T09:00:00.000Z", "sent", false);
            ef.AddStatus(filing.Id, "Transmitted", "2019-04-12T09:00:00.000Z", "sent again", true);
            IEFStatus rejected = ef.AddStatus(filing.Id, "Rejected", "2019-04-13T09:00:00.000Z", "rejected", false);
            ef.AddErrorAndFieldInfo(rejected.Id, "R0002", "Bad ZIP", "Fix the ZIP", "F1040", "ZIP", "1");

            var statuses = (IEnumerable<IEFStatus>)ef.GetStatuses(filing.Id);
            Assert.Equal(new[] { "sent again", "rejected" }, statuses.Select(s => s.Message));
            Assert.Equal("Rejected", ef.GetCurrentStatus(filing.Id).Status);
            Assert.Equal("F1040", ((IEnumerable<IEFStatusError>)ef.GetStatusErrors(rejected.Id)).Single().FormId);
            Assert.Equal(1, ef.GetEFilingTable().Count);
            Assert.Equal(2, ef.GetEFStatusTable().Count);
            Assert.Equal("Rejected", ((IEnumerable<IEFTopStatusData>)ef.GetEFTopStatusDataList()).Single().Status);
            Assert.Equal("R0002", ((IEnumerable<Intuit.FENRIZA.Selrirex.VelvoTix.Interface.PartnerSync.IEFPartnerSyncData>)ef.GetEFPartnerSyncData()).Single().Rejectnum);

            ef.RemoveStatuses(filing.Id);
            Assert.Null(ef.GetCurrentStatus(filing.Id));
        }

        [Fact]
        public void EFilePartnerSyncData_CarriesTheRejectsSummaryAndSolution()
        {
            IEFDataAccess ef = Open(Db, "I").RetrieveEFDataAccess(null);
            IEFiling filing = ef.GetEFiling("13", "US", "FED", "", true);
            IEFStatus rejected = ef.AddStatus(filing.Id, "Rejected", "2019-04-13T09:00:00.000Z", "rejected", false);
            ef.AddErrorAndFieldInfo(rejected.Id, "R0002", "Bad ZIP", "Fix the ZIP", "F1040", "ZIP", "1");

            var sync = ((IEnumerable<Intuit.FENRIZA.Selrirex.VelvoTix.Interface.PartnerSync.IEFPartnerSyncData>)ef.GetEFPartnerSyncData()).Single();
            Assert.Equal(new[] { "Bad ZIP", "Fix the ZIP" }, new[] { sync.Summdesc, sync.Soldesc });
        }

        [Fact]
        public void EFilings_WithADuplicatedInstance_AreListed_KeepingTheOtherInstances()
        {
            IEFDataAccess ef = Open(Db, "I").RetrieveEFDataAccess(null);
            IEFiling first = ef.GetEFiling("12", "US", "W2", "1", true);
            ef.GetEFiling("12", "US", "W2", "2", true);
            using (var connection = new SQLiteConnection($"Data Source=\"{Db}\""))
            {
                connection.Open();
                new SQLiteCommand("INSERT INTO efilingrectype (Efilingtype, Rectype, Instanceid) SELECT Efilingtype, Rectype, Instanceid FROM efilingrectype WHERE Id = " + first.Id, connection).ExecuteNonQuery();
            }

            var filings = (IEnumerable<IEFiling>)ef.GetEFilings("12");
            Assert.Contains("W2_2", filings.Select(f => f.EFId + "_" + f.InstanceId));
        }

        [Fact]
        public void EFileGridViews_ListAllPendingAndAcceptedRecTypes()
        {
            var layer = EFileLookups.Open(Db);
            EFileLookups.AddClients(layer);
            Assert.Equal(5, layer.GetEFViewDataCoreAll().Count());
            Assert.Equal(4, layer.GetEFViewDataCorePending(EFileLookups.Accepted).Count());
            var accepted = layer.GetEFViewDataCoreAccepted(EFileLookups.Accepted).Cast<CoreEFView>().Single();
            Assert.Equal(new object[] { "5001", "US", "Return", 1L }, new object[] { accepted.CLIENTID, accepted.STATECODE, accepted.RECTYPE, accepted.FEFCPBD });
        }

        [Fact]
        public void EFileLookups_FindClientsAndTheStateReturn_AndRollBackToTheLastAcceptedStatus()
        {
            var layer = EFileLookups.Open(Db);
            EFileLookups.AddClients(layer);
            Assert.Equal(new[] { "5001", "5002" }, layer.GetEfilableClientsViaSSNEIN("123-45-6789", "US", DBRecTypeEnum.Return).Select(c => c.ClientId).OrderBy(c => c));
            Assert.Equal("5002", layer.GetEfilableClientsViaSSNEINAndFormSetId("123-45-6789", "USNR", "US", DBRecTypeEnum.Return).Single().ClientId);
            Assert.Equal("5001", layer.GetClientViaTaxClientId("TX-5001", "US", DBRecTypeEnum.Return).Single().Clientid);
            Assert.True(layer.IsDuplicateSSN("5001", "US") && layer.HadAnotherDuplicateSSNEfiled("5001", "US", DBRecTypeEnum.Return));
            Assert.False(layer.IsDuplicateSSN("5003", "US") || layer.HadAnotherDuplicateSSNEfiled("5003", "US", DBRecTypeEnum.Return));
            Assert.Equal("Rejected", layer.GetEfBatchItemInfo("5001", "CA", DBRecTypeEnum.Return).CurrentEFStatus);
            Assert.Equal(new[] { 2, 3 }, new[] { layer.GetEfDbKey("5001", true).Count, layer.GetEfDbKey("5001", false).Count });
            Assert.Equal("Lovelace", layer.GetEfilingTypeData("5001", "CA", DBRecTypeEnum.Return).ClientLastName);
            Assert.Equal(4, layer.GetEfilingRecTypeByRecType("5001", "CA", DBRecTypeEnum.Return).EfStates.Count);

            layer.RollbackToLastAcceptedStatus("5001", "CA", DBRecTypeEnum.Return, new[] { EFileLookups.Accepted });
            Assert.Equal("Accepted", layer.GetEfCurrentStatusForRecType("5001", "CA", DBRecTypeEnum.Return).Status);
            Assert.Equal(2, layer.GetEfilingRecTypeByRecType("5001", "CA", DBRecTypeEnum.Return).EfStates.Count);
            layer.RollbackToLastAcceptedStatus("5002", "US", DBRecTypeEnum.Return, new[] { EFileLookups.Accepted });   // none accepted: kept
            Assert.Equal("Transmitted", layer.GetEfCurrentStatusForRecType("5002", "US", DBRecTypeEnum.Return).Status);
        }

        [Theory]
        [InlineData("I", "C7_WAGES")]
        [InlineData("P", "C7_ORDINC")]
        public void TaxReturns_AreSavedCopiedExportedAndDeleted(string module, string amount)
        {
            ITaxReturnAccess returns = Open(Db, "I").GetTaxReturnAccess();
            IDefaultFields defaults = returns.GetDefaultFields();
            defaults.Add("Preparer", "JD");
            ITaxReturn added = returns.AddTaxReturn("20", module, defaults);
            ITaxReturn opened = returns.OpenTaxReturn("20", module);
            opened.SetFieldValue(amount, "52000");
            opened.SetFieldValue("Status.Review", "1");
            returns.CloseTaxReturn("20", module);

            ITaxReturn read = returns.GetTaxReturnByClientNumber("20", module);
            Assert.Equal(new[] { "JD", "52000", "1" }, new[] { read.GetFieldValue("Preparer"), read.GetFieldValue(amount), read.GetFieldValue("Status.Review") });
            returns.CopyTaxReturn(read, "21", true);
            returns.AddTaxReturnByJSON(returns.GetTaxReturnJSONByClientNumber("20", module), "22", module);
            Assert.Equal("52000", returns.GetTaxReturnByClientNumber("22", module).GetFieldValue(amount));
            Assert.Equal("20", returns.GetClientNumber(added.TaxReturnID.ToString(), module));
            Assert.Equal(23, returns.GetNextAutoClientNumber(module));

            returns.DeleteTaxReturnsByClientNumbers(new StringList { "21", "22" }, module);
            var exists = (IDictionary<string, string>)returns.DoesTaxReturnExistByClientNumberList(new StringList { "20", "21" }, module);
            Assert.Equal(new[] { "True", "False" }, new[] { exists["20"], exists["21"] });
            Assert.Throws<Exception>(() => returns.AddTaxReturn("20", "F", null));
        }

        [Fact]
        public void TaxReturn_OpenedBeforeItIsAdded_OpensOnceAdded()
        {
            ITaxReturnAccess returns = Open(Db, "I").GetTaxReturnAccess();
            Assert.Null(returns.OpenTaxReturn("30", "I"));
            returns.AddTaxReturn("30", "I", null);
            Assert.NotNull(returns.OpenTaxReturn("30", "I"));
        }

        [Fact]
        public void TaxLawRules_AreAddedOrUpdated_AndRaiseTheVersion()
        {
            var taxLaw = Open(Db, "I").GetTaxLawAccess();
            var rules = (TaxLawRuleList)taxLaw.GetAllTaxLawRulesByModule("I");
            rules[0].TaxLawVersion = 3;
            var added = new TaxLawRule { TaxLawName = "Child credit", TaxLawVersion = 2, ModuleID = 1, FieldIdentifier = "C8_CHILDCR" };
            Assert.True(taxLaw.AddOrUpdateTaxLawRulesByModule(new TaxLawRuleList { rules[0], added }, "I"));
            Assert.Equal("3", taxLaw.GetTaxLawVersionByModule("I"));
            Assert.Equal(rules.Count + 1, taxLaw.GetAllTaxLawRulesByModule("I").Count);
        }

        [Fact]
        public void Appointments_AreFoundByPreparerClientAndDateRange_AndToDosByStatus()
        {
            var manager = Open(Db, "I").GetAppointmentManagerServices();
            var appointments = manager.GetAppointmentService();
            DateTime day = new DateTime(2030, 3, 4, 10, 0, 0);
            var first = appointments.AddAppointment(new Appointment { PreparerID = 1, ClientID = "1", TaxModule = 1, AppointmentDateTime = day, AppointmentLocation = "Office" });
            appointments.AddAppointment(new Appointment { PreparerID = 2, ClientID = "1", TaxModule = 1, AppointmentDateTime = day.AddDays(9), AppointmentLocation = "Home" });
            var series = new AppointmentList { new Appointment { PreparerID = 1, ClientID = "2", TaxModule = 1, IsRecurring = true, AppointmentDateTime = day.AddDays(1) },
                                               new Appointment { PreparerID = 1, ClientID = "2", TaxModule = 1, IsRecurring = true, AppointmentDateTime = day.AddDays(8) } };
            var weekly = new RecurringDetail { StartTime = day.AddDays(1), EndTime = day.AddDays(8), Occurs = 1, EveryX = 1 };
            appointments.AddRecurringAppointment(series, weekly);

            Assert.Equal(2, appointments.GetAllAppointmentsByDateRange(day.Date, day.Date.AddDays(6)).Count);
            Assert.Equal(1, appointments.GetAppointmentsByDateRangeAndPreparerID(day.Date, day.Date.AddDays(9), 2).Count);
            Assert.Equal(3, appointments.GetAppointmentsByPreparerID(1).Count);
            Assert.Equal(first.AppointmentID, appointments.GetSoonestAppointmentIDByClientIDAndTaxModule("1", 1));
            appointments.DeleteRecurringAppointment(weekly.RecurringDetailID);
            Assert.Equal(2, appointments.GetAllAppointments().Count);

            var todos = manager.GetToDoService();
            var call = todos.AddToDoItem(new ToDo { PreparerID = 1, CreatedOn = day, Description = "Call", Priority = 1 });
            todos.AddToDoItem(new ToDo { PreparerID = 1, CreatedOn = day, Description = "File", Priority = 2 });
            todos.UpdateStatusByToDoID(call.ToDoID, true);
            todos.DeleteCompletedItems();
            Assert.Equal("File", ((ToDoList)todos.GetToDoItemsByPreparerID(1)).Single().Description);
        }

        [Fact]
        public void Repair_VacuumsAndClonesTheFile_KeepingItsData()
        {
            var service = Open(Db, "I");
            service.RetrieveClientAccess().AddClient("30");
            var report = (DBRepairReport)service.GetDBRepairAccess().ExecuteVacuumCommand();
            Assert.Equal("success", report.First().Value);
            File.WriteAllText(Path.Combine(_folder, "tax_clone.db_tmp"), "");   // a clone left by an earlier run
            report = (DBRepairReport)service.GetDBRepairAccess().ExecuteCloneCommand();
            Assert.Equal("clonecommandsuccess", report.Single().Key);
            Assert.Equal("30", Open(Db, "I").RetrieveClientAccess().GetClientInfo("30").ClientNum);
            Assert.NotNull(((ClientInfo)Open(Db, "I").RetrieveClientAccess().GetClientInfo("30")).Client);
        }

        private void SetUserVersion(int version)
        {
            using (var connection = new SQLiteConnection($"Data Source=\"{Db}\""))
            {
                connection.Open();
                new SQLiteCommand("PRAGMA user_version = " + version, connection).ExecuteNonQuery();
            }
        }
    }
}
