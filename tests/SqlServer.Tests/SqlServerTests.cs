using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using DatabaseMigrator;
using DatabaseMigrator.SqlDataClasses;
using SqlServer;
using Xunit;

/// <summary>Starts the SQL Server stand-in on a free port over a temporary folder, with one catalog loaded.</summary>
public sealed class Db : IDisposable
{
    private readonly string folder = Path.Combine(Path.GetTempPath(), "sqlserver-tests-" + Guid.NewGuid().ToString("N"));
    private readonly TdsServer server;
    public readonly string ConnectionString;

    public Db(string schema)
    {
        server = TdsServer.Start(0, folder);
        File.WriteAllText(Path.Combine(folder, "schema.sql"), schema);
        TdsServer.LoadSchema(server.Port, "Test", Path.Combine(folder, "schema.sql"));
        ConnectionString = "Data Source=127.0.0.1," + server.Port + ";Initial Catalog=Test;User ID=sa;Password=sa";
    }

    public SqlConnection Open()
    {
        var c = new SqlConnection(ConnectionString);
        c.Open();
        return c;
    }

    public void Dispose()
    {
        SqlConnection.ClearAllPools();
        server.Dispose();
        Directory.Delete(folder, true);
    }
}

[Table(Name = "dbo.Person")]
public class Person
{
    [Column(IsPrimaryKey = true, IsDbGenerated = true, DbType = "Int NOT NULL IDENTITY")] public int ID;
    [Column(DbType = "NVarChar(50)")] public string Name;
    [Column(DbType = "Int NOT NULL")] public int Age;
    [Column(DbType = "DateTime")] public DateTime? Born;
    [Column(DbType = "Money")] public decimal? Salary;
    [Column(DbType = "Bit NOT NULL")] public bool Active;
    [Column(DbType = "Int")] public int? DeptID;
}

[Table(Name = "dbo.Dept")]
public class Dept
{
    [Column(IsPrimaryKey = true, IsDbGenerated = true, DbType = "Int NOT NULL IDENTITY")] public int ID;
    [Column(DbType = "NVarChar(50)")] public string Title;
}

public class PeopleContext : DataContext
{
    public static string Connection;
    public PeopleContext() : base(Connection) { }
    public Table<Person> People => GetTable<Person>();
    public Table<Dept> Depts => GetTable<Dept>();
}

public class SqlServerTests
{
    private const string PeopleSchema = @"
CREATE TABLE dbo.Person (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Name nvarchar(50) NULL, Age int NOT NULL,
    Born datetime NULL, Salary money NULL, Active bit NOT NULL DEFAULT 0, DeptID int NULL)
GO
CREATE TABLE dbo.Dept (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Title nvarchar(50) NULL)
INSERT INTO dbo.Dept (Title) VALUES ('Sales'), ('IT')
GO
";

    [Fact]
    public void SqlCommandWithParametersInsertsAndReadsBackEachColumnType()
    {
        using (var db = new Db(@"CREATE TABLE dbo.AllTypes (id int IDENTITY(1,1) PRIMARY KEY, i int, bi bigint, si smallint, ti tinyint, b bit,
            d decimal(18,4), m money, f float, dt datetime, dd date, nv nvarchar(50), v varchar(20), nt ntext, tx text, nmax nvarchar(max),
            g uniqueidentifier, vb varbinary(max), img image)"))
        using (var c = db.Open())
        {
            var values = new object[] { 7, 9000000000L, (short)-3, (byte)200, true, 1234.5678m, 19.99m, 2.5, new DateTime(2024, 3, 4, 9, 0, 0, 123),
                new DateTime(2024, 3, 4), "Grüße", "plain", "long ntext", "long text", new string('x', 5000), Guid.NewGuid(), new byte[] { 0, 1, 255 }, new byte[] { 9, 8 } };
            var names = new[] { "i", "bi", "si", "ti", "b", "d", "m", "f", "dt", "dd", "nv", "v", "nt", "tx", "nmax", "g", "vb", "img" };
            var types = new[] { SqlDbType.Int, SqlDbType.BigInt, SqlDbType.SmallInt, SqlDbType.TinyInt, SqlDbType.Bit, SqlDbType.Decimal, SqlDbType.Money,
                SqlDbType.Float, SqlDbType.DateTime, SqlDbType.Date, SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.NText, SqlDbType.Text, SqlDbType.NVarChar,
                SqlDbType.UniqueIdentifier, SqlDbType.VarBinary, SqlDbType.Image };
            var insert = new SqlCommand("INSERT INTO dbo.AllTypes (" + string.Join(", ", names) + ") VALUES (" + string.Join(", ", names.Select(n => "@" + n)) + "); SELECT SCOPE_IDENTITY()", c);
            for (int i = 0; i < names.Length; i++)
                insert.Parameters.Add(new SqlParameter("@" + names[i], types[i]) { Value = values[i], Precision = 18, Scale = (byte)(names[i] == "d" ? 4 : 0) });
            Assert.Equal(1m, insert.ExecuteScalar());

            var select = new SqlCommand("SELECT " + string.Join(", ", names) + " FROM dbo.AllTypes WHERE id = @id AND dt = @dt AND g = @g", c);
            select.Parameters.AddWithValue("@id", 1);
            select.Parameters.AddWithValue("@dt", values[8]);
            select.Parameters.AddWithValue("@g", values[15]);
            using (var r = select.ExecuteReader())
            {
                Assert.True(r.Read());
                for (int i = 0; i < names.Length; i++)
                    Assert.Equal(values[i], r.GetValue(i));
                Assert.Equal("decimal", r.GetDataTypeName(5));
                Assert.Equal("nvarchar", r.GetDataTypeName(10));
            }
        }
    }

    [Fact]
    public void LinqToSqlInsertsQueriesUpdatesAndDeletes()
    {
        using (var db = new Db(PeopleSchema))
        {
            PeopleContext.Connection = db.ConnectionString;
            using (var ctx = new PeopleContext())
            {
                var people = Enumerable.Range(0, 5).Select(i => new Person { Name = "P" + i, Age = 20 + i, Born = new DateTime(2000, 1, 1, 10, 0, 0, 10 * i), Salary = 1000.5m + i, Active = i % 2 == 0, DeptID = 1 + i % 2 }).ToList();
                ctx.People.InsertAllOnSubmit(people);
                ctx.SubmitChanges();
                Assert.Equal(new[] { 1, 2, 3, 4, 5 }, people.Select(p => p.ID));
            }
            using (var ctx = new PeopleContext())
            {
                Assert.Equal(new[] { "P3", "P2" }, ctx.People.Where(p => p.Age > 21).OrderByDescending(p => p.Name).Skip(1).Take(2).Select(p => p.Name).ToList());
                Assert.Equal(3, ctx.People.Count(p => p.Active));
                var first = ctx.People.OrderBy(p => p.Age).First(p => p.Name.Contains("3"));
                Assert.Equal(new DateTime(2000, 1, 1, 10, 0, 0, 30), first.Born);
                Assert.Equal(new[] { "P1", "P3" }, (from p in ctx.People join d in ctx.Depts on p.DeptID equals d.ID where d.Title == "IT" orderby p.Name select p.Name).ToList());

                first.Salary = 99.99m;
                ctx.People.DeleteOnSubmit(ctx.People.Single(p => p.Name == "P0"));
                ctx.SubmitChanges();
            }
            using (var ctx = new PeopleContext())
            {
                Assert.Equal(99.99m, ctx.People.Single(p => p.Name == "P3").Salary);
                Assert.Equal(4, ctx.People.Count());
                Assert.False(ctx.People.Any(p => p.Name == "P0"));
            }
        }
    }

    [Fact]
    public void APooledConnectionsResetDropsItsTempTablesAndInsertSelectStoresATextDateAsADate()
    {
        using (var db = new Db(PeopleSchema))
        {
            // the pool resets the connection for its next use: its #table is gone (047's billing statement creates #ContactIDs)
            for (int i = 0; i < 2; i++)
                using (var c = db.Open())
                    new SqlCommand("CREATE TABLE #ContactIDs (ID int); INSERT INTO #ContactIDs SELECT ID FROM dbo.Dept", c).ExecuteNonQuery();
            using (var c = db.Open())
                new SqlCommand("INSERT INTO dbo.Person (Name, Age, Born) SELECT Title, 30, '2026-09-30' FROM dbo.Dept WHERE ID = 1", c).ExecuteNonQuery();
            PeopleContext.Connection = db.ConnectionString;
            using (var ctx = new PeopleContext())
            {
                var p = ctx.People.Single();
                Assert.Equal(new DateTime(2026, 9, 30), p.Born);
                p.Age = 31;
                ctx.SubmitChanges(); // its WHERE compares Born with the date read
            }
        }
    }

    [Fact]
    public void AWrongStatementRaisesSqlExceptionWithItsMessage()
    {
        using (var db = new Db(PeopleSchema))
        using (var c = db.Open())
        {
            var e = Assert.Throws<SqlException>(() => new SqlCommand("SELECT Nope FROM dbo.Person", c).ExecuteScalar());
            Assert.Equal(207, e.Number);
            Assert.Contains("Invalid column name 'Nope'", e.Message);
            e = Assert.Throws<SqlException>(() => new SqlCommand("SELECT * FROM dbo.Missing", c).ExecuteReader());
            Assert.Equal(208, e.Number);
            e = Assert.Throws<SqlException>(() => new SqlCommand("INSERT INTO dbo.Person (Name) VALUES ('x')", c).ExecuteNonQuery());
            Assert.Equal(515, e.Number);
            // the connection stays usable after an error
            Assert.Equal(2, new SqlCommand("SELECT COUNT(*) FROM dbo.Dept", c).ExecuteScalar());
        }
    }

    [Fact]
    public void ATypedDataSetTableAdapterFills()
    {
        using (var db = new Db(PeopleSchema))
        using (var c = db.Open())
        {
            var table = new DataTable("Dept");
            table.Columns.Add("ID", typeof(int));
            table.Columns.Add("Title", typeof(string));
            var adapter = new SqlDataAdapter(new SqlCommand("SELECT ID, Title FROM dbo.Dept WHERE (Title LIKE @Title)", c));
            adapter.SelectCommand.Parameters.Add("@Title", SqlDbType.NVarChar, 50).Value = "%";
            adapter.TableMappings.Add("Table", "Dept");
            Assert.Equal(2, adapter.Fill(table));
            Assert.Equal("IT", table.Rows.Cast<DataRow>().Single(r => (int)r["ID"] == 2)["Title"]);
        }
    }

    [Fact]
    public void XmlValueDerivedColumnsAndStringsComparedWithNumbersFollowSqlServer()
    {
        using (var db = new Db(@"CREATE TABLE dbo.Calls (id int IDENTITY(1,1) PRIMARY KEY, fldDate datetime NULL, Info nvarchar(max) NULL)
            CREATE TABLE dbo.ToDos (fldDue datetime NULL)
            INSERT INTO dbo.Calls (fldDate, Info) VALUES ('01-15-2024', '<S><FEIN>12-345</FEIN></S>'), ('12-31-1899', '<S/>'), ('03-31-2024 10:00:00', NULL)
            INSERT INTO dbo.ToDos (fldDue) VALUES ('04-01-2024')"))
        using (var c = db.Open())
        {
            // xml value(): text of the first match, NULL when the element or the column is missing
            var values = new List<object>();
            using (var r = new SqlCommand("SELECT C.Info.value('(/S/FEIN)[1]', 'nvarchar(max)'), Info.value('(/S/FEIN)[1]', 'nvarchar(max)') FROM dbo.Calls C ORDER BY id", c).ExecuteReader())
                while (r.Read()) values.AddRange(new[] { r.GetValue(0), r.GetValue(1) });
            Assert.Equal(new object[] { "12-345", "12-345", DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value }, values);
            // a derived table's datetime column named without its alias is still compared as a date
            Assert.Equal(2, new SqlCommand("SELECT COUNT(*) FROM (SELECT fldDate AS d FROM dbo.Calls UNION ALL SELECT fldDue FROM dbo.ToDos) a " +
                "WHERE d BETWEEN '01-01-2024' AND '03-31-2024 23:59:59'", c).ExecuteScalar());
            // an int compared with an nvarchar parameter: the string is converted to int ('' to 0)
            var year = new SqlCommand("SELECT COUNT(*) FROM dbo.Calls WHERE datepart(year, fldDate) > @YearFilter", c);
            year.Parameters.AddWithValue("@YearFilter", "1900");
            Assert.Equal(2, year.ExecuteScalar());
            year.Parameters[0].Value = "";
            Assert.Equal(3, year.ExecuteScalar());
        }
    }

    public class MigrationContext : DataContext
    {
        public static string Connection;
        public MigrationContext() : base(Connection) { }
        public Table<PersonWide> People => GetTable<PersonWide>();
    }

    [Table(Name = "dbo.Person")]
    public class PersonWide
    {
        [Column(IsPrimaryKey = true, IsDbGenerated = true, DbType = "Int NOT NULL IDENTITY")] public int ID;
        [Column(DbType = "NVarChar(100)")] public string Name;
        [Column(DbType = "Int NOT NULL")] public int Age;
        [Column(DbType = "NVarChar(20)")] public string Nickname;
        [Column(DbType = "NVarChar(MAX)")] public string Notes;
    }

    [Fact]
    public async Task MigratorFindsAMissingAndAWidenedColumnAndAppliesBoth()
    {
        using (var db = new Db("CREATE TABLE dbo.Person (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Name nvarchar(50) NULL, Age int NOT NULL, Notes nvarchar(max) NULL)\nINSERT INTO dbo.Person (Name, Age) VALUES ('Ann', 30)"))
        {
            MigrationContext.Connection = db.ConnectionString;
            var updater = new Updater(db.ConnectionString);
            var actions = await updater.GetDifferences<MigrationContext>(null);
            Assert.Equal(new[] { "AlterColumn Name nvarchar(100)", "AddColumn Nickname nvarchar(20)" }, actions.Select(a => a.ToString()));
            Assert.All(actions, a => Assert.Equal(UpdateSafety.Safe, a.UpdateSafety));

            var messages = new List<string>();
            updater.RunDatabaseUpdates(actions, (a, m, p) => messages.Add(m));
            Assert.All(messages, m => Assert.Contains("updated successfully", m));
            Assert.Empty(await updater.GetDifferences<MigrationContext>(null));
            using (var ctx = new MigrationContext())
            {
                var ann = ctx.People.Single();
                ann.Nickname = new string('n', 20);
                ann.Name = new string('a', 100);
                ctx.SubmitChanges();
            }
        }
    }

    public class CodeContext : DataContext
    {
        public static string Connection;
        public CodeContext() : base(Connection) { }
        public Table<Code> Codes => GetTable<Code>();
    }

    [Table(Name = "dbo.Code")]
    public class Code
    {
        [Column(IsPrimaryKey = true, DbType = "Int NOT NULL")] public int ID;
        [Column(DbType = "VarChar(10)")] public string Tag;
        [Column(DbType = "VarBinary(100)")] public byte[] Hash;
    }

    [Fact]
    public async Task MigratorFindsNothingForVarcharAndVarbinaryColumnsOfTheModelsSize()
    {
        using (var db = new Db("CREATE TABLE dbo.Code (ID int NOT NULL PRIMARY KEY, Tag varchar(10) NULL, Hash varbinary(100) NULL)"))
        {
            CodeContext.Connection = db.ConnectionString;
            Assert.Empty(await new Updater(db.ConnectionString).GetDifferences<CodeContext>(null));
        }
    }
}
