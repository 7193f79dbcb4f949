using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DotNetDSIExample;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.DataEngine;
using Renbevia.DotNetDSIExt;
using Xunit;

namespace DotNetDSI.Tests
{
    /// <summary>
    /// A temporary folder for the tests' registry (Mono keeps HKLM in a file store) and log files.
    /// </summary>
    public class TempFolder : IDisposable
    {
        public readonly string Path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "dsi-tests-" + Guid.NewGuid().ToString("N"));

        public TempFolder()
        {
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", System.IO.Path.Combine(Path, "registry"));
        }

        public void Dispose()
        {
            if (Directory.Exists(Path))
                Directory.Delete(Path, true);
        }
    }

    /// <summary>
    /// The jobs of 006/030 through the example's sample driver, driven as the bridge drives it.
    /// One class, so the framework's process-wide instances are never used in parallel.
    /// </summary>
    public class DriverTests : IClassFixture<TempFolder>
    {
        private readonly string m_Logs;

        public DriverTests(TempFolder folder)
        {
            m_Logs = Path.Combine(folder.Path, Guid.NewGuid().ToString("N"));
            Program.WriteLogSettings(m_Logs, "0");
        }

        private static IConnection Connect(SampleDriver driver)
        {
            IConnection connection = driver.CreateEnvironment().CreateConnection();
            connection.Connect(new Dictionary<string, object> { { SampleConnection.DATABASE, "SAMPLE" }, { SampleConnection.UID, "demo" } });
            return connection;
        }

        private static SampleDataEngine Engine()
        {
            return (SampleDataEngine)Connect(Program.Load()).CreateStatement().CreateDataEngine();
        }

        private static List<string> Column(IResultSet result, string name)
        {
            int index = result.SelectColumns.ToList().FindIndex(c => c.Name == name);
            return Program.Read(result).Select(row => (string)row[index]).ToList();
        }

        [Fact]
        public void ConnectionTakesSettingsAndFillsDefaults()
        {
            IConnection connection = Program.Load().CreateEnvironment().CreateConnection();
            Dictionary<string, ConnectionSetting> missing = connection.UpdateConnectionSettings(new Dictionary<string, object>());
            Assert.True(missing[SampleConnection.DATABASE].IsRequired());
            Assert.True(missing[SampleConnection.UID].IsOptional());

            connection.Connect(new Dictionary<string, object> { { SampleConnection.DATABASE, "SAMPLE" }, { SampleConnection.UID, "demo" } });
            Assert.Equal("demo", connection.GetProperty(ConnectionPropertyKey.DSI_CONN_USER_NAME));
            Assert.Equal("SAMPLE", connection.GetProperty(ConnectionPropertyKey.DSI_CONN_CURRENT_CATALOG));
            Assert.Equal("\"", connection.GetProperty(ConnectionPropertyKey.DSI_CONN_IDENTIFIER_QUOTE_CHAR));
            // SQL_AF_ALL | ... | SQL_AF_AVG and SQL_FN_CVT_CAST | SQL_FN_CVT_CONVERT, as ODBC defines them.
            Assert.Equal(0x7FU, connection.GetProperty(ConnectionPropertyKey.DSI_CONN_AGGREGATE_FUNCTIONS));
            Assert.Equal(3U, connection.GetProperty(ConnectionPropertyKey.DSI_CONN_CONVERT_FUNCTIONS));
        }

        [Fact]
        public void StatementReturnsResultSetAndRowCount()
        {
            IQueryExecutor query = Engine().Prepare("SELECT * FROM EMP; DELETE FROM DEPT");
            query.Execute(null, new WarningList());

            var rows = Program.Read((IResultSet)query.Results[0]);
            Assert.Equal(new object[] { 3, "Anna", 2 }, rows[2]);
            Assert.Equal(4, rows.Count);
            Assert.Equal(ResultType.RowCount, query.Results[1].ResultType);
            Assert.Equal(2, query.Results[1].RowCount);
        }

        [Fact]
        public void MetadataSourcesReturnFilteredRows()
        {
            SampleDataEngine engine = Engine();
            Func<MetadataSourceID, bool, object[], IResultSet> get = (id, identifier, filters) =>
                engine.MakeNewMetadataResult(id, filters.ToList(), "\\", "\"", identifier);

            Assert.Equal(new[] { "EMP" }, Column(get(MetadataSourceID.Tables, false, new object[] { null, null, "E%", "TABLE" }), "TABLE_NAME"));
            Assert.Equal(new[] { "DEPT" }, Column(get(MetadataSourceID.Tables, false, new object[] { null, null, "_EPT", null }), "TABLE_NAME"));
            Assert.Empty(Program.Read(get(MetadataSourceID.Tables, false, new object[] { null, null, "%", "'VIEW'" })));
            Assert.Equal(new[] { "ID", "NAME", "DEPT_ID" }, Column(get(MetadataSourceID.Columns, true, new object[] { null, null, "\"emp\"", null }), "COLUMN_NAME"));
            Assert.Equal(new[] { "DEPT_ID" }, Column(get(MetadataSourceID.Columns, false, new object[] { null, null, "EMP", "%\\_ID" }), "COLUMN_NAME"));
            Assert.Equal(new[] { "ID" }, Column(get(MetadataSourceID.PrimaryKeys, false, new object[] { null, null, "EMP" }), "COLUMN_NAME"));
            Assert.Equal(new[] { "DEPT_ID" }, Column(get(MetadataSourceID.ForeignKeys, false, new object[] { null, null, "DEPT", null, null, null }), "FKCOLUMN_NAME"));
            Assert.Empty(Program.Read(get(MetadataSourceID.ForeignKeys, false, new object[] { null, null, "EMP", null, null, null })));
            Assert.Equal(new[] { "PK_DEPT" }, Column(get(MetadataSourceID.Statistics, false, new object[] { null, null, "DEPT", (ushort)0, (ushort)0 }), "INDEX_NAME"));
            Assert.Equal(new[] { "RAISE_SALARY" }, Column(get(MetadataSourceID.Procedures, false, new object[] { null, null, "RAISE%" }), "PROCEDURE_NAME"));
            // An ODBC 2.x SQL_DATE (9) filter finds the 3.x SQL_TYPE_DATE row.
            Assert.Equal(new[] { "SQL_TYPE_DATE" }, Column(get(MetadataSourceID.TypeInfo, false, new object[] { (short)9 }), "TYPE_NAME"));
        }

        [Fact]
        public void DataConvertsWithTruncationWarnings()
        {
            Program.Load();
            var warnings = new WarningList();
            Func<object, SqlType, SqlType, object> convert = (value, from, to) => DataConverter.Convert(value,
                TypeMetadataFactory.CreateTypeMetadata(from), TypeMetadataFactory.CreateTypeMetadata(to), warnings);

            Assert.Equal(12, convert(12.75m, SqlType.Decimal, SqlType.Integer));
            Assert.Equal("FRACTIONAL_TRUNC: Fractional digits truncated converting 12.75 to System.Int32.", warnings.Messages.Single());
            Assert.Equal("42", convert(42, SqlType.Integer, SqlType.WVarChar));
            Assert.Equal(new byte[] { 0xCA, 0xFE }, convert(new byte[] { 0xCA, 0xFE }, SqlType.Binary, SqlType.VarBinary));
            Assert.Equal(new DateTime(2024, 2, 29), convert("2024-02-29", SqlType.Char, SqlType.Type_Date));
            Assert.Equal(new TimeSpan(13, 45, 30), ((DateTime)convert("13:45:30.25", SqlType.Char, SqlType.Type_Time)).TimeOfDay);
            Assert.Equal(2, warnings.Messages.Count);
            var guid = new Guid("0f8fad5b-d9cb-469f-a165-70867728950e");
            Assert.Equal(guid, convert(convert(guid, SqlType.Guid, SqlType.WChar), SqlType.WChar, SqlType.Guid));

            object interval = convert("3 04:05:06.1234567", SqlType.Char, SqlType.Interval_Day_To_Second);
            Assert.Equal("3 04:05:06.123456", convert(interval, SqlType.Interval_Day_To_Second, SqlType.WVarChar));
            Assert.Equal(3, warnings.Messages.Count);
            convert("3 04:05:06.1234560", SqlType.Char, SqlType.Interval_Day_To_Second);
            Assert.Equal(3, warnings.Messages.Count);

            var minute = Assert.Throws<DSIException>(() => convert("3 04:75:06", SqlType.Char, SqlType.Interval_Day_To_Second));
            Assert.Equal("The minute field of a day-time interval is out of range.", minute.Message);
            var second = Assert.Throws<DSIException>(() => convert("3 04:05:60", SqlType.Char, SqlType.Interval_Day_To_Second));
            Assert.Equal("The second field of a day-time interval is out of range.", second.Message);
        }

        [Fact]
        public void MonthIntervalOverTheTargetsYearPrecisionOverflows()
        {
            Program.Load();
            TypeMetadata months = TypeMetadataFactory.CreateTypeMetadata(SqlType.Interval_Month);
            months.LengthOrIntervalPrecision = 4;
            foreach (SqlType target in new[] { SqlType.Interval_Year_To_Month, SqlType.Interval_Year })
            {
                var e = Assert.Throws<DSIException>(() => DataConverter.Convert(new DSIMonthSpan(0, 1200), months,
                    TypeMetadataFactory.CreateTypeMetadata(target), new WarningList()));
                Assert.Equal(ErrorCode.DIAG_INTERVAL_OVERFLOW, e.ErrorCode);
            }
        }

        [Fact]
        public void StringAboveUInt32RangeOverflows()
        {
            Program.Load();
            var warnings = new WarningList();
            Assert.Throws<OverflowException>(() => DataConverter.Convert("5000000000", TypeMetadataFactory.CreateTypeMetadata(SqlType.Char),
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, false), warnings));
            Assert.Empty(warnings.Messages);
        }

        [Fact]
        public void ErrorsRaiseDSIExceptionWithResourceMessages()
        {
            IConnection connection = Program.Load().CreateEnvironment().CreateConnection();
            var missing = Assert.Throws<DSIException>(() => connection.Connect(new Dictionary<string, object>()));
            Assert.Equal(ErrorCode.DIAG_INVALID_AUTH_SPEC, missing.ErrorCode);
            Assert.Equal("Required connection setting not found: DATABASE", missing.Message);
            Assert.NotEqual(0, missing.NativeErrorCode);

            var property = Assert.Throws<DSIException>(() => connection.GetCustomProperty(7));
            Assert.Equal("The function is not supported.", property.Message);
            var query = Assert.Throws<DSIException>(() => Engine().Prepare("DROP TABLE EMP").Execute(null, new WarningList()));
            Assert.Equal("The query is invalid: DROP TABLE EMP.", query.Message);
        }

        [Fact]
        public void LoggerWritesToTheFileItsRegistrySettingsName()
        {
            Program.WriteLogSettings(m_Logs, "error");
            SampleDriver driver = Program.Load();
            Connect(driver);
            string log = Path.Combine(m_Logs, "driver.log");
            Assert.False(File.Exists(log));

            Assert.Throws<DSIException>(() => driver.GetProperty((DriverPropertyKey)9999));
            Assert.Contains("ERROR", File.ReadAllText(log));

            Program.WriteLogSettings(m_Logs, "trace");
            Connect(Program.Load());
            Assert.Contains("Renbevia.DotNetDSI.DSIConnection.SetProperty(DSI_CONN_USER_NAME, \"demo\")", File.ReadAllText(log));
        }

        [Fact]
        public void EnginePropertyMapKeepsDefaultsAndSetValues()
        {
            SampleDataEngine engine = Engine();
            Assert.Equal("N", engine.GetProperty(DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_TABLE_CACHING));
            engine.SetProperty(DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_TABLE_CACHING, "Y");
            Assert.Equal("Y", engine.GetProperty(DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_TABLE_CACHING));
            Assert.Equal("Y", engine.GetPropertyMap()[DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_TABLE_CACHING]);

            engine.GetPropertyMap().Remove(DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_LOG_AETREES);
            var e = Assert.Throws<DSIException>(() => engine.GetProperty(DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_LOG_AETREES));
            Assert.Equal("The requested data engine property was not found.", e.Message);
        }

        [Fact]
        public void IndexSeekConditionsBuild()
        {
            SampleTableData emp = Engine().Catalog.Find("EMP");
            Func<DSIExtIndex, DSIExtSeekCondition, List<object>> seek = (index, condition) =>
            {
                index.Seek(condition);
                var ids = new List<object>();
                while (index.MoveToNextRow())
                {
                    object id;
                    index.GetData(0, 0, -1, out id);
                    ids.Add(id);
                }
                return ids;
            };
            var byDept = new SampleIndex(emp, "DEPT_ID", "ID");
            var byName = new SampleIndex(emp, "NAME");

            var range = new DSIExtColumnRangeCondition(DSIExtRangeEndpointType.DSI_EXT_ENDPOINT_EXCLUSIVE, DSIExtRangeEndpointType.DSI_EXT_ENDPOINT_INCLUSIVE, 2, 4);
            Assert.Equal(new object[] { 3, 4 }, seek(byDept, new DSIExtSeekCondition(range, new List<object> { 2 })));
            Assert.Equal(new object[] { 2, 3, 4 }, seek(byDept, new DSIExtSeekCondition(new List<object> { 2 })));
            Assert.Equal(new object[] { 1 }, seek(byDept, new DSIExtSeekCondition(new DSIExtColumnInSetCondition(new List<object> { 1 }), new List<object>())));
            Assert.Equal(new object[] { 1, 3 }, seek(byName, new DSIExtSeekCondition(new DSIExtColumnPrefixCondition("A"), new List<object>())));
            Assert.Equal(4, seek(byName, new DSIExtSeekCondition(new DSIExtColumnNotNullCondition(), new List<object>())).Count);
            Assert.Throws<InvalidOperationException>(() => range.GetAsColumnPrefix());
        }
    }
}
