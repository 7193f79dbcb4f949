/*
 * Collects key/value telemetry in a per-instance Hashtable and posts it as a form-encoded HTTP
 * request. Callers either stage values with AddData and then call RecordData(), or pass a
 * Hashtable to RecordData(Hashtable), which stages and sends in one step. Each send merges the
 * staged entries with fixed app, scenario, message and token fields and starts the post without
 * waiting for it. The staged table is emptied whether or not building the request threw, so
 * entries never carry over to the next send.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Net.Http;
using System.Runtime.InteropServices;
using BribeBex.SharedInterfaces;
using BribeBex.SharedInterfaces.Helpers.Logging;

namespace BribeBex.SharedInterfaces
{
    [Guid("325C91BE-5292-49CD-B182-76A047DD87E4")]
    [ClassInterface(ClassInterfaceType.None)]
    [ProgId("BribeBex.Common.CSDKTelemetryMgr")]
    [ComDefaultInterface(typeof(ISDKTelemetryMgr))]
    [ComVisible(true)]
    public class CSDKTelemetryMgr : ISDKTelemetryMgr
    {
        static LogWrapper _logWrapper = new LogWrapper();

        /// <summary>
        /// Staged entries shared by AddData and RecordData. Hashtable.Add throws on a key that is
        /// already present, so each key can be staged only once per send.
        /// </summary>
        Hashtable data = new Hashtable();
        const String CLSTelemetryURL = "https://cls.api.vendor.example/cloud-logging-service/MilestoneLoggerServlet";
        /// <summary>
        /// Like BribeBexDebugLevel, an environment variable may point the posts elsewhere (a local
        /// sink); unset, they go to CLSTelemetryURL.
        /// </summary>
        const String TelemetryUrlVariable = "BribeBexTelemetryUrl";

        public string TaxYear { get; set; }
        public void RecordData(Hashtable dataTelemetry)
        {
            AddData(dataTelemetry);
            RecordData();
        }
        public void RecordData()
        {
            try
            {
                if (string.IsNullOrEmpty(this.TaxYear))
                {
                    this.TaxYear = "2018";
                }
                HttpClient client = new HttpClient();
                Dictionary<string, string> dictionary = new Dictionary<string, string>()
            {
                {"appname", "BribeBex"},
                { "scenario", "diagnostics" },
                { "message", "bribebex" },
                { "token", "YOUR_TELEMETRY_TOKEN" }
            };

                foreach (var key in data.Keys)
                {
                    // Null values are sent as empty strings. A staged key equal to one of the
                    // fixed field names makes Dictionary.Add throw; that is logged below and the
                    // whole batch is dropped.
                    var value = data[key] == null ? string.Empty : data[key].ToString();
                    dictionary.Add(key.ToString(), value);
                }

                var content = new FormUrlEncodedContent(dictionary);

                //NOTE: the Task returned from this method is not Awaited so even if it fails nothing happens.
            var taskPost=client.PostAsync(Environment.GetEnvironmentVariable(TelemetryUrlVariable) ?? CLSTelemetryURL, content);

        }
        catch (Exception e)
            {
                _logWrapper.Error("Problem occurred recording metric data.", e);
            }
            finally
            {
                data.Clear();
            }

        }
        public void AddData(Hashtable dataTelemetrt)
        {
            foreach (DictionaryEntry dataKeyValuepair in dataTelemetrt)
            {
                data.Add(dataKeyValuepair.Key, dataKeyValuepair.Value);
            }
        }

        public void AddData(string key, string value)
        {
            data.Add(key, value);
        }
    }
}
