using System;
using System.IO;
using System.Linq;
using AlneBex.DMS;
using LinqLayer;
using Ninject;
using Xunit;

/// <summary>050's DocManager as 051 uses it: the company's document folder, and documents filed into it.</summary>
[Collection("PelriNor")]
public class DocManagerTests
{
    private readonly PelriNorDatabase db;

    public DocManagerTests(PelriNorDatabase db)
    {
        this.db = db;
    }

    [Fact]
    public void DocumentIsFiledListedAndDeletedUnderTheCompanyFolder()
    {
        var root = Path.Combine(db.Folder, "docs");
        Directory.CreateDirectory(root);
        var contact = new tblContact { fldCompanyID = 0, fldCurrent = true, fldCompanyName = "Acme" };
        using (var context = db.NewContext())
        {
            context.tblMyCompanyInfos.Single(x => x.fldCompanyID == 0).fldDocumentManageFoldersPath = root;
            context.tblContacts.InsertOnSubmit(contact);
            context.SubmitChanges();
        }
        var source = Path.Combine(db.Folder, "letter.txt");
        File.WriteAllText(source, "hello");

        using (var dms = db.Kernel.Get<IDocManager>())
        {
            dms.Initialize(0);
            Assert.Equal(root, dms.RootPath);
            Assert.True(dms.CanRead);
            Assert.True(dms.CanWrite);

            var doc = dms.AddNew(new FileInfo(source));
            doc.ContactID = contact.fldContactID;
            dms.Save(doc, new DateTime(2023, 5, 1));
            var filed = Path.Combine(root, "Acme", DateTime.Now.Year.ToString(), "letter.txt");
            Assert.True(File.Exists(filed));
            Assert.False(File.Exists(source));

            var listed = dms.GetDocuments(x => x.fldDocumentCompanyID == contact.fldContactID).Single();
            Assert.Equal(filed, listed.FullPath);
            Assert.Equal(new DateTime(2023, 5, 1), listed.DocumentDate);
            dms.Delete(listed);
            Assert.Empty(dms.GetDocuments(x => x.fldDocumentCompanyID == contact.fldContactID));
            Assert.False(File.Exists(filed));
        }
    }
}
