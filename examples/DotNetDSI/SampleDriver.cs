// The driver author's part: a small in-memory driver over the DotNetDSI framework (006) and its
// SQL-engine extension (030).
using System.Collections.Generic;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.DataEngine;

namespace DotNetDSIExample
{
    public class SampleDriver : DSIDriver
    {
        public override IEnvironment CreateEnvironment()
        {
            return new SampleEnvironment(this);
        }
    }

    public class SampleEnvironment : DSIEnvironment
    {
        public SampleEnvironment(IDriver driver) : base(driver) { }

        public override IConnection CreateConnection()
        {
            return new SampleConnection(this);
        }
    }

    public class SampleConnection : DSIConnection
    {
        public const string DATABASE = "DATABASE";
        public const string UID = "UID";

        public SampleConnection(IEnvironment environment) : base(environment) { }

        public SampleCatalog Catalog { get; private set; }

        public override IStatement CreateStatement()
        {
            return new SampleStatement(this);
        }

        public override Dictionary<string, ConnectionSetting> UpdateConnectionSettings(Dictionary<string, object> requestSettings)
        {
            var responseSettings = new Dictionary<string, ConnectionSetting>();
            VerifyRequiredSetting(DATABASE, requestSettings, responseSettings);
            VerifyOptionalSetting(UID, requestSettings, responseSettings);
            return responseSettings;
        }

        public override void Connect(Dictionary<string, object> requestSettings)
        {
            string database = (string)GetRequiredSetting(DATABASE, requestSettings);
            object user;
            if (GetOptionalSetting(UID, requestSettings, out user))
            {
                SetProperty(ConnectionPropertyKey.DSI_CONN_USER_NAME, user);
            }
            SetProperty(ConnectionPropertyKey.DSI_CONN_DBMS_NAME, "Sample");
            SetProperty(ConnectionPropertyKey.DSI_CONN_CURRENT_CATALOG, database);
            Catalog = SampleCatalog.Create(database);
        }

        public override void Disconnect()
        {
            Catalog = null;
        }

        protected override void DoReset() { }
    }

    public class SampleStatement : DSIStatement
    {
        public SampleStatement(IConnection connection) : base(connection) { }

        public override IDataEngine CreateDataEngine()
        {
            return new SampleDataEngine(this);
        }
    }

    /// <summary>The tables, keys and procedures of one connection, held in memory.</summary>
    public class SampleCatalog
    {
        public string Name;
        public List<SampleTableData> Tables = new List<SampleTableData>();
        public List<string> Procedures = new List<string> { "LIST_EMPLOYEES", "RAISE_SALARY" };

        public static SampleCatalog Create(string name)
        {
            var catalog = new SampleCatalog { Name = name };
            var dept = new SampleTableData(name, "DEPT", "ID", null, null,
                Column(SqlType.Integer, "ID"), Column(SqlType.WVarChar, "NAME"));
            dept.Rows.Add(new object[] { 1, "Accounts" });
            dept.Rows.Add(new object[] { 2, "Sales" });
            var emp = new SampleTableData(name, "EMP", "ID", "DEPT_ID", "DEPT",
                Column(SqlType.Integer, "ID"), Column(SqlType.WVarChar, "NAME"), Column(SqlType.Integer, "DEPT_ID"));
            emp.Rows.Add(new object[] { 1, "Alice", 1 });
            emp.Rows.Add(new object[] { 2, "Bob", 2 });
            emp.Rows.Add(new object[] { 3, "Anna", 2 });
            emp.Rows.Add(new object[] { 4, "Carl", 2 });
            catalog.Tables.Add(dept);
            catalog.Tables.Add(emp);
            return catalog;
        }

        public SampleTableData Find(string table)
        {
            return Tables.Find(t => string.Equals(t.Name, table, System.StringComparison.OrdinalIgnoreCase));
        }

        private static KeyValuePair<SqlType, string> Column(SqlType type, string name)
        {
            return new KeyValuePair<SqlType, string>(type, name);
        }
    }

    public class SampleTableData
    {
        public string Catalog, Name, PrimaryKey, ForeignKey, ReferencedTable;
        public List<DSIColumn> Columns = new List<DSIColumn>();
        public List<object[]> Rows = new List<object[]>();

        public SampleTableData(string catalog, string name, string primaryKey, string foreignKey, string referencedTable,
            params KeyValuePair<SqlType, string>[] columns)
        {
            Catalog = catalog;
            Name = name;
            PrimaryKey = primaryKey;
            ForeignKey = foreignKey;
            ReferencedTable = referencedTable;
            foreach (var column in columns)
            {
                var metadata = TypeMetadataFactory.CreateTypeMetadata(column.Key);
                Columns.Add(new DSIColumn(metadata, column.Value, name, null, catalog)
                {
                    Size = TypeUtilities.Instance.GetColumnSize(metadata),
                    IsNullable = column.Value == primaryKey ? Nullability.NoNulls : Nullability.Nullable
                });
            }
        }

        public int IndexOf(string column)
        {
            return Columns.FindIndex(c => c.Name == column);
        }
    }
}
