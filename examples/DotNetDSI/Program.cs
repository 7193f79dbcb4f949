// The bridge's part: what the native ODBC bridge does with a driver (loads it, sets up the
// framework's shared helpers, opens a connection, runs a statement, asks for catalog data,
// converts values), plus the registry values the driver's logger reads.
using System;
using System.Collections.Generic;
using System.IO;
using Microsoft.Win32;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.DataEngine;
using Renbevia.DotNetDSIExt;

namespace DotNetDSIExample
{
    public static class Program
    {
        public const string Branding = "Renbevia";

        public static int Main(string[] args)
        {
            string logFolder = Path.GetFullPath(args.Length > 0 ? args[0] : "dsi-logs");
            WriteLogSettings(logFolder, "trace");
            SampleDriver driver = Load();

            IConnection connection = driver.CreateEnvironment().CreateConnection();
            var settings = new Dictionary<string, object>();
            foreach (var missing in connection.UpdateConnectionSettings(settings))
                Console.WriteLine("setting {0}: {1}", missing.Key, missing.Value.IsRequired() ? "required" : "optional");
            try
            {
                connection.Connect(settings);
            }
            catch (DSIException e)
            {
                Console.WriteLine("error {0}: {1}", e.ErrorCode, e.Message);
            }
            settings[SampleConnection.DATABASE] = "SAMPLE";
            settings[SampleConnection.UID] = "demo";
            connection.Connect(settings);
            foreach (var key in new[] { ConnectionPropertyKey.DSI_CONN_DBMS_NAME, ConnectionPropertyKey.DSI_CONN_USER_NAME,
                ConnectionPropertyKey.DSI_CONN_IDENTIFIER_QUOTE_CHAR, ConnectionPropertyKey.DSI_CONN_MAX_COLUMN_NAME_LEN })
                Console.WriteLine("{0} = {1}", key, connection.GetProperty(key));

            var engine = (SampleDataEngine)connection.CreateStatement().CreateDataEngine();
            IQueryExecutor query = engine.Prepare("SELECT * FROM EMP; DELETE FROM DEPT");
            query.Execute(null, new WarningList());
            foreach (IResult result in query.Results)
            {
                if (result.ResultType == ResultType.RowCount)
                    Console.WriteLine("rows affected: {0}", result.RowCount);
                else
                    Print((IResultSet)result);
            }

            Console.WriteLine("-- tables like 'E%'");
            Print(engine.MakeNewMetadataResult(MetadataSourceID.Tables, new List<object> { null, null, "E%", "TABLE" }, "\\", "\"", false));
            Console.WriteLine("-- columns of \"emp\" (identifier)");
            Print(engine.MakeNewMetadataResult(MetadataSourceID.Columns, new List<object> { null, null, "\"emp\"", null }, "\\", "\"", true));
            Console.WriteLine("-- primary keys of EMP");
            Print(engine.MakeNewMetadataResult(MetadataSourceID.PrimaryKeys, new List<object> { null, null, "EMP" }, "\\", "\"", false));
            Console.WriteLine("-- foreign keys to DEPT");
            Print(engine.MakeNewMetadataResult(MetadataSourceID.ForeignKeys, new List<object> { null, null, "DEPT", null, null, null }, "\\", "\"", false));
            Console.WriteLine("-- statistics of EMP");
            Print(engine.MakeNewMetadataResult(MetadataSourceID.Statistics, new List<object> { null, null, "EMP", (ushort)1, (ushort)0 }, "\\", "\"", false));
            Console.WriteLine("-- procedures like 'RAISE%'");
            Print(engine.MakeNewMetadataResult(MetadataSourceID.Procedures, new List<object> { null, null, "RAISE%" }, "\\", "\"", false));
            Console.WriteLine("-- type info for SQL_TYPE_DATE");
            Print(engine.MakeNewMetadataResult(MetadataSourceID.TypeInfo, new List<object> { (short)SqlType.Type_Date }, "\\", "\"", false));

            Console.WriteLine("-- conversions");
            Convert(12.75m, SqlType.Decimal, SqlType.Integer);
            Convert(12.75m, SqlType.Decimal, SqlType.WVarChar, 2);
            Convert(new byte[] { 0xCA, 0xFE }, SqlType.Binary, SqlType.VarBinary);
            Convert("2024-02-29", SqlType.Char, SqlType.Type_Date);
            Convert("13:45:30.25", SqlType.Char, SqlType.Type_Time);
            Convert("3 04:05:06.1234567", SqlType.Char, SqlType.Interval_Day_To_Second);
            Convert(new Guid("0f8fad5b-d9cb-469f-a165-70867728950e"), SqlType.Guid, SqlType.WChar);

            Console.WriteLine("-- data engine properties and an index seek");
            Console.WriteLine("TABLE_CACHING default = {0}", engine.GetProperty(DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_TABLE_CACHING));
            engine.SetProperty(DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_TABLE_CACHING, "Y");
            Console.WriteLine("TABLE_CACHING set = {0}", engine.GetProperty(DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_TABLE_CACHING));
            var index = new SampleIndex(engine.Catalog.Find("EMP"), "DEPT_ID", "NAME");
            index.Seek(new DSIExtSeekCondition(new DSIExtColumnPrefixCondition("A"), new List<object> { 2 }));
            while (index.MoveToNextRow())
            {
                object id, name;
                index.GetData(0, 0, -1, out id);
                index.GetData(1, 0, -1, out name);
                Console.WriteLine("seek DEPT_ID = 2 AND NAME LIKE 'A%': {0} {1}", id, name);
            }

            connection.Disconnect();
            string log = Path.Combine(logFolder, "driver.log");
            Console.WriteLine("log {0}: {1} lines", log, File.Exists(log) ? File.ReadAllLines(log).Length : 0);
            return 0;
        }

        /// <summary>Writes the logger's settings to HKLM\Software\&lt;branding&gt;\Driver.</summary>
        public static void WriteLogSettings(string logFolder, string level)
        {
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey("Software\\" + Branding + "\\Driver"))
            {
                key.SetValue("LogPath", logFolder);
                key.SetValue("LogLevel", level);
                key.SetValue("LogNamespace", "");
            }
        }

        /// <summary>Loads the driver and installs the framework's shared helpers from its utility factory.</summary>
        public static SampleDriver Load()
        {
            Utilities.SetConfigurationBranding(Branding);
            var driver = new SampleDriver();
            UtilityFactory utilities = driver.CreateUtilityFactory();
            DataConverter.SetInstance(utilities.CreateDataConverter());
            TypeMetadataFactory.Instance = utilities.CreateTypeMetadataFactory();
            TypeUtilities.Instance = utilities.CreateTypeUtilities();
            return driver;
        }

        /// <summary>Reads every row of a result set, as the bridge's SQLFetch/SQLGetData would.</summary>
        public static List<object[]> Read(IResultSet result)
        {
            var rows = new List<object[]>();
            while (result.Move(MoveDirection.Next, 0))
            {
                var row = new object[result.SelectColumns.Count];
                for (int i = 0; i < row.Length; i++)
                    result.GetData(i, 0, -1, out row[i]);
                rows.Add(row);
            }
            result.CloseCursor();
            return rows;
        }

        private static void Print(IResultSet result)
        {
            var names = new List<string>();
            foreach (IColumn column in result.SelectColumns)
                names.Add(column.Name);
            foreach (object[] row in Read(result))
            {
                var cells = new List<string>();
                for (int i = 0; i < row.Length; i++)
                    if (row[i] != null)
                        cells.Add(names[i] + "=" + row[i]);
                Console.WriteLine("  " + string.Join(", ", cells));
            }
        }

        private static void Convert(object value, SqlType from, SqlType to, short scale = 0)
        {
            TypeMetadata source = TypeMetadataFactory.CreateTypeMetadata(from);
            source.Scale = scale;
            TypeMetadata target = TypeMetadataFactory.CreateTypeMetadata(to);
            var warnings = new WarningList();
            object result = DataConverter.Convert(value, source, target, warnings);
            if (target.IsIntervalType)
                result = DataConverter.Convert(result, target, TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar), warnings);
            Console.WriteLine("{0} {1} -> {2} {3}{4}", from, Show(value), to, Show(result),
                warnings.Messages.Count > 0 ? "  (warning: " + string.Join("; ", warnings.Messages) + ")" : "");
        }

        private static object Show(object value)
        {
            return value is byte[] ? BitConverter.ToString((byte[])value) : value;
        }
    }

    /// <summary>Collects the warnings the framework posts, as the bridge's diagnostics would.</summary>
    public class WarningList : IWarningListener
    {
        public List<string> Messages = new List<string>();

        public void PostWarning(WarningCode code, int nativeErrorCode, string message) { Messages.Add(code + ": " + message); }
        public void PostWarning(string customCode, int nativeErrorCode, string message) { Messages.Add(customCode + ": " + message); }
        public void PostWarning(WarningCode code, int nativeErrorCode, string message, int rowNumber, int columnNumber) { PostWarning(code, nativeErrorCode, message); }
        public void PostWarning(string customCode, int nativeErrorCode, string message, int rowNumber, int columnNumber) { PostWarning(customCode, nativeErrorCode, message); }
        public void Dispose() { }
    }
}
