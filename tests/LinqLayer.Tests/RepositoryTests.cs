using System;
using System.Linq;
using AlneBex.DAL.Repositories;
using Ninject;
using Xunit;

/// <summary>045's repositories as 020's kernel hands them to the modules (048, 051): Func&lt;IXRepository&gt;.</summary>
[Collection("PelriNor")]
public class RepositoryTests
{
    private readonly PelriNorDatabase db;

    public RepositoryTests(PelriNorDatabase db)
    {
        this.db = db;
    }

    private T Repository<T>() => db.Kernel.Get<Func<T>>()();

    private int AddContact(string lastName)
    {
        using (var contacts = Repository<IContactRepository>())
        {
            var contact = contacts.Create();
            contact.ContactTable.fldLastName = lastName;
            contact.ContactTable.fldCurrent = true;
            contacts.Save(contact);
            return contact.ContactID;
        }
    }

    [Fact]
    public void ContactIsCreatedFoundSavedAndDeleted()
    {
        var id = AddContact("Lindqvist");
        Assert.True(id > 0);

        using (var contacts = Repository<IContactRepository>())
        {
            var contact = contacts.Get(x => x.tblContacts.Where(y => y.fldContactID == id)).Single();
            Assert.Equal("Lindqvist", contact.ContactTable.fldLastName);
            contact.ContactTable.fldFirstName = "Ada";
            contacts.Save();
        }
        using (var contacts = Repository<IContactRepository>())
        {
            var contact = contacts.Get(x => x.tblContacts.Where(y => y.fldContactID == id)).Single();
            Assert.Equal("Ada", contact.ContactTable.fldFirstName);
            contacts.Delete(contact);
            Assert.Empty(contacts.Get(x => x.tblContacts.Where(y => y.fldContactID == id)));
        }
    }

    [Fact]
    public void CompanyCreatedInTheSecondCompanyRepositoryIsSaved()
    {
        using (var companies = Repository<AlneBex.DAL.Repositories.MyCompany.IMyCompany2Repository>())
        {
            var company = companies.Create();
            company.CompanyID = 41;
            company.MyCompanyInfo2Table.prodCode = 100041;
            companies.Save(company);
        }
        using (var companies = Repository<AlneBex.DAL.Repositories.MyCompany.IMyCompany2Repository>())
        {
            Assert.Equal(100041, companies.Get(x => x.tblMyCompanyInfo2s.Where(y => y.fldCompanyID == 41), null).Single().MyCompanyInfo2Table.prodCode);
        }
    }

    [Fact]
    public void AlternateAndDependentAddedToAContactAreSavedThroughTheContactRepository()
    {
        var id = AddContact("Parent");
        using (var contacts = Repository<IContactRepository>())
        using (var alternates = Repository<IAlternateRepository>())
        using (var dependents = Repository<IDependentRepository>())
        {
            var contact = contacts.Get(x => x.tblContacts.Where(y => y.fldContactID == id)).Single();
            alternates.AddNewAltContact(contact).AltContactTable.fldLastName = "Alt";
            dependents.AddNewDependent(contact).FamilyInfoTable.fldLastName = "Child";
            contacts.Save();
        }
        using (var alternates = Repository<IAlternateRepository>())
        using (var dependents = Repository<IDependentRepository>())
        {
            Assert.Equal("Alt", alternates.Get(x => x.tblAltContacts.Where(y => y.fldContactID == id)).Single().AltContactTable.fldLastName);
            var dependent = dependents.Get(x => x.tblFamilyInfos.Where(y => y.fldContactID == id)).Single();
            Assert.Equal(id, dependent.ContactID);
            dependents.Delete(null, dependent);
            Assert.Empty(dependents.Get(x => x.tblFamilyInfos.Where(y => y.fldContactID == id)));
        }
    }

    [Fact]
    public void AppointmentWithItsRepeatRecordIsSavedAndDeletedAsAGroup()
    {
        var contactId = AddContact("Scheduled");
        LinqLayer.tblScheduleRepeat repeat;
        int scheduleId;
        using (var schedules = Repository<IScheduleRepository>())
        {
            repeat = schedules.CreateRepeatingRecord();
            Assert.True(repeat.fldScheduleRepeatID > 0);
            var appointment = schedules.Create();
            appointment.ScheduleTable.fldScheduleContactID = contactId;
            appointment.ScheduleTable.fldScheduleBegin = new DateTime(2024, 3, 4, 9, 0, 0);
            appointment.ScheduleTable.fldScheduleRepeatID = repeat.fldScheduleRepeatID;
            schedules.Save();
            scheduleId = appointment.ScheduleID;
            Assert.True(scheduleId > 0);
        }
        // the repeat record comes back from another repository's context, as 051 saves it
        repeat.fldScheduleBegin = new DateTime(2024, 3, 4, 9, 0, 0);
        using (var schedules = Repository<IScheduleRepository>())
        {
            schedules.SaveRepeatRecord(repeat);
            Assert.Equal(scheduleId, schedules.Get(x => x.tblSchedules.Where(y => y.fldScheduleRepeatID == repeat.fldScheduleRepeatID)).Single().ScheduleID);
        }
        using (var context = db.NewContext())
        {
            Assert.Equal(new DateTime(2024, 3, 4, 9, 0, 0), context.tblScheduleRepeats.Single(x => x.fldScheduleRepeatID == repeat.fldScheduleRepeatID).fldScheduleBegin);
        }
        using (var schedules = Repository<IScheduleRepository>())
        {
            schedules.DeleteRepeatingRecords(repeat.fldScheduleRepeatID);
        }
        using (var context = db.NewContext())
        {
            Assert.False(context.tblSchedules.Any(x => x.fldScheduleID == scheduleId));
            Assert.False(context.tblScheduleRepeats.Any(x => x.fldScheduleRepeatID == repeat.fldScheduleRepeatID));
        }
    }

    [Fact]
    public void TimeCardIsCreatedFoundAndDeleted()
    {
        var contactId = AddContact("Billed");
        using (var timeCards = Repository<ITimeCardRepository>())
        {
            var card = timeCards.Create();
            card.TimeCardTable.fldTimeCardContactID = contactId;
            card.TimeCardTable.fldTimeCardNote = "Review";
            timeCards.Save(card);
            var found = timeCards.Get(x => x.tblTimeCards.Where(y => y.fldTimeCardContactID == contactId), q => q.OrderBy(y => y.fldTimeCardID)).Single();
            Assert.Same(card, found);
            timeCards.Delete(found);
            Assert.Empty(timeCards.Get(x => x.tblTimeCards.Where(y => y.fldTimeCardContactID == contactId)));
        }
    }

    [Fact]
    public void DeletedContactIsReadBackFromTheAuditLog()
    {
        var begin = DateTime.Now.AddSeconds(-1);
        var id = AddContact("Audited");
        using (var contacts = Repository<IContactRepository>())
        {
            contacts.Delete(contacts.Get(x => x.tblContacts.Where(y => y.fldContactID == id)).Single());
        }
        var audit = db.Kernel.Get<IAuditLogRepository>();
        var entry = audit.GetObjectDeletedItemsByAuditDate("tblContacts", begin.ToString("yyyy-MM-dd HH:mm:ss.fff"), DateTime.Now.AddSeconds(1).ToString("yyyy-MM-dd HH:mm:ss.fff"))
            .Single(x => x.ItemId == id);
        Assert.Equal("Audited", entry.Fields.Single(x => x.Field == "fldLastName").OldValue);
    }
}
