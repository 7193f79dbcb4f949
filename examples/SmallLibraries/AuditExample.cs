using System;
using System.Collections.Generic;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Data.SqlClient;
using PririRia;

namespace SmallLibraries.Example
{
    /// <summary>
    /// 038 PririRia: a LINQ to SQL caller that audits each SubmitChanges of its notes into AuditData: updates and
    /// deletes before the submit, inserts after it, once their keys are known. Then it lists the audit rows.
    /// </summary>
    public static class AuditExample
    {
        [Table(Name = "dbo.tblNotes")]
        public class Note
        {
            [Column(IsPrimaryKey = true, IsDbGenerated = true)] public int NoteID { get; set; }
            [Column] public string Text { get; set; }
            [Column] public DateTime? Due { get; set; }
        }

        public static void Run(string connectionString)
        {
            using (var db = new DataContext(connectionString))
            {
                var notes = db.GetTable<Note>();
                var call = new Note { Text = "Call the bank", Due = new DateTime(2024, 4, 15, 9, 0, 0) };
                var file = new Note { Text = "File the return" };
                notes.InsertOnSubmit(call);
                notes.InsertOnSubmit(file);
                Submit(db, connectionString);

                call.Text = "Call the bank again";
                notes.DeleteOnSubmit(file);
                Submit(db, connectionString);
            }

            using (var connection = new SqlConnection(connectionString))
            {
                connection.Open();
                var read = new SqlCommand("SELECT Object, ObjectID, AuditType, AuditedBy, AuditDate, AuditData FROM AuditData ORDER BY AuditID", connection).ExecuteReader();
                while (read.Read())
                    Console.WriteLine(read.GetString(0) + " " + read.GetInt32(1) + " " + (AuditType)read.GetInt32(2) + " by " + read.GetInt32(3) + " at " + read.GetDateTime(4).ToString("yyyy-MM-dd HH:mm:ss") + ": " + System.Text.RegularExpressions.Regex.Replace(read.GetString(5), @">\s+<", "><"));
            }
        }

        private static void Submit(DataContext db, string connectionString)
        {
            var keys = new Dictionary<Type, Func<object, int>> { { typeof(Note), x => ((Note)x).NoteID } };
            using (var auditor = new Auditor("Notes Example", db.GetChangeSet(), 7, 1, 1, sql => RunSql(connectionString, sql)))
            {
                auditor.beforeSubmit(db, keys);
                db.SubmitChanges();
                auditor.afterSubmit(db, keys);
                auditor.SaveAuditItems();
            }
        }

        private static void RunSql(string connectionString, string sql)
        {
            using (var connection = new SqlConnection(connectionString))
            {
                connection.Open();
                new SqlCommand(sql, connection).ExecuteNonQuery();
            }
        }
    }
}
