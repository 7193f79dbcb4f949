using System;
using System.Collections.Generic;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Data.SqlClient;
using System.IO;
using System.Text.RegularExpressions;
using PririRia;
using Xunit;

/// <summary>038's Auditor around two SubmitChanges of a DataContext, writing AuditData through the SQL Server stand-in.</summary>
public class AuditorDatabaseTests
{
    [Table(Name = "dbo.tblNotes")]
    public class Note
    {
        [Column(IsPrimaryKey = true, IsDbGenerated = true)] public int NoteID { get; set; }
        [Column] public string Text { get; set; }
    }

    [Fact]
    public void RecordsInsertsUpdatesAndDeletesAsAuditRows()
    {
        string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        try
        {
            using (var server = SqlServer.TdsServer.Start(0, folder))
            {
                SqlServer.TdsServer.LoadSchema(server.Port, "Audit", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AuditData.sql"));
                string connection = "Data Source=127.0.0.1," + server.Port + ";Initial Catalog=Audit;User ID=sa;Password=sa";
                Run(connection, "CREATE TABLE dbo.tblNotes (NoteID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Text nvarchar(200) NULL)");

                using (var db = new DataContext(connection))
                {
                    var notes = db.GetTable<Note>();
                    var kept = new Note { Text = "Call the bank" };
                    var gone = new Note { Text = "File the return" };
                    notes.InsertOnSubmit(kept);
                    notes.InsertOnSubmit(gone);
                    Submit(db, connection);
                    kept.Text = "Call again";
                    notes.DeleteOnSubmit(gone);
                    Submit(db, connection);
                }

                var rows = new List<string>();
                using (var c = new SqlConnection(connection))
                {
                    c.Open();
                    var read = new SqlCommand("SELECT Object, ObjectID, AuditType, AuditedBy, AuditData FROM AuditData ORDER BY AuditID", c).ExecuteReader();
                    while (read.Read())
                        rows.Add(read.GetString(0) + " " + read.GetInt32(1) + " " + read.GetInt32(2) + " " + read.GetInt32(3) + " " + Regex.Replace(read.GetString(4), @">\s+<", "><"));
                }
                Assert.Equal(new[]
                {
                    "tblNotes 1 0 9 <b App=\"Notes\"><f n=\"NoteID\"><o></o><n>1</n></f><f n=\"Text\"><o></o><n>Call the bank</n></f></b>",
                    "tblNotes 2 0 9 <b App=\"Notes\"><f n=\"NoteID\"><o></o><n>2</n></f><f n=\"Text\"><o></o><n>File the return</n></f></b>",
                    "tblNotes 1 1 9 <b App=\"Notes\"><f n=\"Text\"><o>Call the bank</o><n>Call again</n></f></b>",
                    "tblNotes 2 3 9 <b App=\"Notes\"><f n=\"NoteID\"><o>2</o><n></n></f><f n=\"Text\"><o>File the return</o><n></n></f></b>",
                }, rows);
            }
        }
        finally
        {
            Directory.Delete(folder, true);
        }
    }

    private static void Submit(DataContext db, string connection)
    {
        var keys = new Dictionary<Type, Func<object, int>> { { typeof(Note), x => ((Note)x).NoteID } };
        using (var auditor = new Auditor("Notes", db.GetChangeSet(), 9, 1, 1, sql => Run(connection, sql)))
        {
            auditor.beforeSubmit(db, keys);
            db.SubmitChanges();
            auditor.afterSubmit(db, keys);
            auditor.SaveAuditItems();
        }
    }

    private static void Run(string connection, string sql)
    {
        using (var c = new SqlConnection(connection))
        {
            c.Open();
            new SqlCommand(sql, c).ExecuteNonQuery();
        }
    }
}
