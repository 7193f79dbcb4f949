using System.Collections.Generic;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Data.SqlClient;
using System.Linq;
using PririRia;
using Xunit;

public class PririRiaTests
{
    [Table(Name = "dbo.tblThing")]
    public class Thing
    {
        [Column(IsPrimaryKey = true)] public int ThingID { get; set; }
        [Column] public string Name { get; set; }
    }

    [Fact]
    public void AuditorRecordsInsertsUpdatesAndDeletesOfAChangeSet()
    {
        using (var db = new DataContext(new SqlConnection("Data Source=127.0.0.1,1;Initial Catalog=none")))
        {
            var things = db.GetTable<Thing>();
            var changed = new Thing { ThingID = 1, Name = "old" };
            var gone = new Thing { ThingID = 2, Name = "bye" };
            things.Attach(changed);
            things.Attach(gone);
            changed.Name = "new";
            things.DeleteOnSubmit(gone);
            things.InsertOnSubmit(new Thing { ThingID = 3, Name = "hello" });

            var sql = new List<string>();
            var keys = new Dictionary<System.Type, System.Func<object, int>> { { typeof(Thing), x => ((Thing)x).ThingID } };
            using (var auditor = new Auditor("My App", db.GetChangeSet(), 7, 1, 2, sql.Add))
            {
                auditor.beforeSubmit(db, keys);
                auditor.afterSubmit(db, keys);
                auditor.SaveAuditItems();
            }

            sql = sql.Select(s => System.Text.RegularExpressions.Regex.Replace(s, @">\s+<", "><")).ToList();
            Assert.Equal(3, sql.Count);
            Assert.StartsWith("INSERT INTO AuditData", sql[0]);
            Assert.Contains("'tblThing', 3, 0, 7,", sql[0]);
            Assert.Contains("<n>hello</n>", sql[0]);
            Assert.Contains("'tblThing', 1, 1, 7,", sql[1]);
            Assert.Contains("<f n=\"Name\"><o>old</o><n>new</n></f>", sql[1]);
            Assert.Contains("'tblThing', 2, 3, 7,", sql[2]);
            Assert.Contains("<o>bye</o>", sql[2]);
            Assert.Contains("App=\"MyApp\"", sql[2]);
        }
    }
}
