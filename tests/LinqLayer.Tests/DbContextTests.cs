using System.Linq;
using AlneBex.DAL.Repositories.DbContext;
using LinqLayer;
using Xunit;

/// <summary>045's DbContext, the unit of work of 004 and 048.</summary>
[Collection("PelriNor")]
public class DbContextTests
{
    private readonly PelriNorDatabase db;

    public DbContextTests(PelriNorDatabase db)
    {
        this.db = db;
    }

    [Fact]
    public void SaveAndDeleteAreWrittenOnFlush()
    {
        var title = new valTblTitle { fldTitle = "Dr." };
        using (var context = new DbContext(null, db.NewContext()))
        {
            context.Save(context.New<valTblTitle>());
            context.Save(title);
            context.Flush();
        }
        Assert.True(title.fldTitleID > 0);

        using (var context = new DbContext(null, db.NewContext()))
        {
            var stored = context.Get(x => x.valTblTitles.Where(y => y.fldTitleID == title.fldTitleID), null).Single();
            Assert.Equal("Dr.", stored.fldTitle);
            context.Delete(stored);
            context.Flush();
        } // Dispose flushes again: nothing is deleted twice
        using (var context = db.NewContext())
        {
            Assert.False(context.valTblTitles.Any(x => x.fldTitleID == title.fldTitleID));
        }
    }

    [Fact]
    public void CompanyRowIsReadByTheCacheAndByDLookup()
    {
        Assert.Equal("Sample Company", MyCompany.get_Cache(-1).MyCompany1.CompanyName);
        Assert.Equal(100001, ScalarConnection.DLookup("prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0"));
    }

    [Fact]
    public void MappingAgreesWithTheSchema()
    {
        var differences = new DatabaseMigrator.Updater(Utility.GetSQLConnectionString()).GetDifferences<PelriNorDataContext>(null).Result;
        Assert.Empty(differences.Select(x => x.Table + ": " + x));
    }
}
