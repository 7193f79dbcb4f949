using System;
using System.IO;
using System.Threading;
using BribeBex.Access;
using BribeBex.Entities.ViewModels;
using BribeBex.SharedInterfaces;
using Newtonsoft.Json;

namespace BribeBex.Example
{
    /// <summary>
    /// Does what an SDK client program does: creates the SDK's entry object, takes each object it
    /// hands out, records telemetry, asks for the tax program's path and reads a DMS table read.
    /// Usage: BribeBex.Example.exe [taxYear] [dms.json]
    /// </summary>
    public static class Program
    {
        public static int Main(string[] args)
        {
            string taxYear = args.Length > 0 ? args[0] : "2024";
            string dmsFile = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "documents.json");

            ISelrirexAccess access = new SelrirexAccess();
            Show("CreateDatabaseAccessInfo", access.CreateDatabaseAccessInfo());
            Show("CreateDBFReader", access.CreateDBFReader());
            Show("CreateDBFWriter", access.CreateDBFWriter());
            ITPRegistration registration = access.CreateTPRegister();
            Show("CreateTPRegister", registration);
            Console.WriteLine("  Register: " + registration.Register("BribeBex.Example", Constants.SDK_OIIAPPID, taxYear));
            Show("CreateClientList", access.CreateClientList());
            Show("CreateClient", access.CreateClient());
            Show("CreateDMSDataAccess", access.CreateDMSDataAccess());
            Console.WriteLine("CanUseNewApis(" + taxYear + ", 'I'): " + access.CanUseNewApis(int.Parse(taxYear), 'I'));

            ISDKTelemetryMgr telemetry = access.CreateTelemetryMgr();
            Show("CreateTelemetryMgr", telemetry);
            telemetry.TaxYear = taxYear;
            telemetry.AddData("event", "example-run");
            telemetry.RecordData();

            try
            {
                Console.WriteLine("Tax program path: " + new TaxAppInfo().GetTaxAppPath(taxYear));
            }
            catch (Exception ex)
            {
                Console.WriteLine("Tax program path: " + ex.Message);
            }

            DATA03AViewModel documents = JsonConvert.DeserializeObject<DATA03AViewModel>(File.ReadAllText(dmsFile));
            foreach (var document in documents.Data)
                Console.WriteLine("Document " + document.Document_ID + " " + document.Document_Name + " dated " + document.Document_DateTime.ToString("yyyy-MM-dd HH:mm"));

            // RecordData does not wait for its post; give it a moment before the process ends.
            Thread.Sleep(1000);
            return 0;
        }

        private static void Show(string factory, object created)
        {
            Console.WriteLine(factory + ": " + (created == null ? "null" : created.GetType().FullName));
        }
    }
}
