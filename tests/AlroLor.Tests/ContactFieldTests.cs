using System;
using System.Linq;
using AlneBex.ServiceModel.Infrastructure.Exchange;
using AlroLor.Module;
using AlroLor.Module.Jobs;
using Microsoft.Exchange.WebServices.Data;
using Ninject;
using Xunit;

/// <summary>The contact sync's fields of main contacts, alternates and dependants, as 020 starts the module.</summary>
[Collection("AlroLor")]
public class ContactFieldTests
{
    private readonly AlroLorService service;
    private readonly IKernel kernel;

    public ContactFieldTests(AlroLorService service)
    {
        this.service = service;
        kernel = service.NewKernel();
    }

    private EVSATIXStartUpModule Start()
    {
        var module = kernel.Get<EVSATIXStartUpModule>();
        module.Initialize();
        return module;
    }

    private Contact Copy(ExchangeService mailbox, string link) => mailbox.FindItems(WellKnownFolderName.Contacts, new ItemView(1000)).Cast<Contact>()
        .FirstOrDefault(c => c.ExtendedProperties.Any(p => (p.Value as string) == link));

    /// <summary>Runs the employee's contact sync again once its run is over.</summary>
    private void RunAgain(int employee)
    {
        var scheduler = (ExchangeJobScheduler)kernel.Get<IExchangeJobScheduler>();
        var jobs = (System.Collections.IDictionary)typeof(ExchangeJobScheduler).GetField("_contactSyncJobs", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(scheduler);
        AlroLorService.WaitFor(() => (jobs[employee] as ContactSyncJob)?.IsJobCurrentlyRunning == false, "the run to end");
        scheduler.StopContactSyncJob(employee);
        scheduler.StartNewContactSyncJob(employee);
    }

    [Fact]
    public void ContactFieldsCrossBothWays()
    {
        int employee = service.AddEmployee(out var login, contactSettings: "<Settings><SyncEnabled>True</SyncEnabled><Add>True</Add><Update>True</Update><Folder>contacts</Folder></Settings>");
        service.Scalar("INSERT INTO valTblProfessions (fldProfession) VALUES ('Dentist'); INSERT INTO valTblProfessions (fldProfession) VALUES ('Surveyor')");
        int fay = (int)service.Scalar(@"INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs, fldEmailAddress, fldWorkPhone, fldWorkExtension, fldHomePhone, fldMobilePhone, fldFaxPhone, fldWebAddress, fldCountry, fldProfessionID)
            VALUES (0, 1, 'Fay', 'Fields', 'Fields Dental', 'Fields Dental', 'fay@fields.test', '555-0100', '12', '555-0101', '555-0102', '555-0103', 'www.fields.test', 'Canada', (SELECT fldProfessionID FROM valTblProfessions WHERE fldProfession = 'Dentist')); SELECT CAST(SCOPE_IDENTITY() AS int)");
        // Fay's own picture (image source 1), which the sync sends and never replaces with Exchange's.
        service.Scalar("INSERT INTO ContactInformation (ContactID, ContactImage, ImageSource) VALUES (@id, @image, 1); UPDATE tblContacts SET fldContactImageUniqueID = 'fay.png' WHERE fldContactID = @id", ("@id", fay), ("@image", new byte[] { 1, 2, 3 }));
        var mailbox = service.Mailbox(login);
        var sam = new Contact(mailbox) { GivenName = "Sam", Surname = "Survey", CompanyName = "Survey Co", BusinessHomePage = "www.survey.test", Profession = "Surveyor" };
        sam.PhoneNumbers[PhoneNumberKey.BusinessPhone] = "555-0200 x7";
        sam.PhoneNumbers[PhoneNumberKey.HomePhone] = "555-0201";
        sam.PhoneNumbers[PhoneNumberKey.MobilePhone] = "555-0202";
        sam.PhoneNumbers[PhoneNumberKey.HomeFax] = "555-0203";
        sam.EmailAddresses[EmailAddressKey.EmailAddress1] = new EmailAddress("sam@survey.test");
        sam.PhysicalAddresses[PhysicalAddressKey.Business] = new PhysicalAddressEntry { CountryOrRegion = "Mexico" };
        sam.Save(WellKnownFolderName.Contacts);
        const string fields = "SELECT COUNT(*) FROM tblContacts c JOIN valTblProfessions p ON p.fldProfessionID = c.fldProfessionID WHERE fldFirstName = @first AND fldEmailAddress = @email AND fldWorkPhone = @work AND fldWorkExtension = @ext"
            + " AND fldHomePhone = @home AND fldMobilePhone = @mobile AND fldFaxPhone = @fax AND fldWebAddress = @web AND fldCountry = @country AND fldProfession = @profession";

        var module = Start();
        try
        {
            Contact copy = null;
            AlroLorService.WaitFor(() => (copy = Copy(mailbox, "OTMain-" + fay)) != null, "Fay in Exchange");
            copy = Contact.Bind(mailbox, copy.Id);
            Assert.Equal(("fay@fields.test", "555-0100 x12", "555-0101", "555-0102", "555-0103"), (copy.EmailAddresses[EmailAddressKey.EmailAddress1].Address,
                copy.PhoneNumbers[PhoneNumberKey.BusinessPhone], copy.PhoneNumbers[PhoneNumberKey.HomePhone], copy.PhoneNumbers[PhoneNumberKey.MobilePhone], copy.PhoneNumbers[PhoneNumberKey.HomeFax]));
            Assert.Equal(("www.fields.test", "Canada", "Dentist", true), (copy.BusinessHomePage, copy.PhysicalAddresses[PhysicalAddressKey.Business].CountryOrRegion, copy.Profession, copy.HasPicture));
            AlroLorService.WaitFor(() => (int)service.Scalar(fields, ("@first", "Sam"), ("@email", "sam@survey.test"), ("@work", "555-0200"), ("@ext", "7"), ("@home", "555-0201"),
                ("@mobile", "555-0202"), ("@fax", "555-0203"), ("@web", "www.survey.test"), ("@country", "Mexico"), ("@profession", "Surveyor")) == 1, "Sam's fields in the database");

            // Fay's work phone edited in Exchange comes back; her other fields and her picture stay.
            RunAgain(employee);
            copy = Contact.Bind(mailbox, copy.Id);
            copy.PhoneNumbers[PhoneNumberKey.BusinessPhone] = "555-0777 x9";
            copy.Update(ConflictResolutionMode.AlwaysOverwrite);
            RunAgain(employee);
            AlroLorService.WaitFor(() => (int)service.Scalar(fields, ("@first", "Fay"), ("@email", "fay@fields.test"), ("@work", "555-0777"), ("@ext", "9"), ("@home", "555-0101"),
                ("@mobile", "555-0102"), ("@fax", "555-0103"), ("@web", "www.fields.test"), ("@country", "Canada"), ("@profession", "Dentist")) == 1, "Fay's new work phone in the database");
            Assert.Equal(new byte[] { 1, 2, 3 }, (byte[])service.Scalar("SELECT ContactImage FROM ContactInformation WHERE ContactID = @id", ("@id", fay)));
        }
        finally { module.Uninitialize(); }
    }

    [Fact]
    public void AlternateAndDependantCarryTheirOwnFields()
    {
        int employee = service.AddEmployee(out var login, contactSettings: "<Settings><SyncEnabled>True</SyncEnabled><Add>True</Add><Update>True</Update><Folder>contacts</Folder>"
            + "<SyncAlternates>True</SyncAlternates><SyncDependents>True</SyncDependents></Settings>");
        int main = (int)service.Scalar("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldPrintAs) VALUES (0, 1, 'Mona', 'Main', 'Main Street Bakery', 'Main Street Bakery'); SELECT CAST(SCOPE_IDENTITY() AS int)");
        int alt = (int)service.Scalar(@"INSERT INTO tblAltContacts (fldContactID, fldFirstName, fldLastName, fldCompanyName, fldMiddleInitial, fldWebAddress, fldTel1LabelCustom, fldTel1Type, fldContactImage, fldContactImageUniqueID)
            VALUES (@main, 'Al', 'Alt', 'Alt Accounting', 'Q', 'www.alt.test', 'Office', 'WORK', @image, 'al.png'); SELECT CAST(SCOPE_IDENTITY() AS int)", ("@main", main), ("@image", new byte[] { 4, 5 }));
        int dependant = (int)service.Scalar(@"INSERT INTO tblFamilyInfo (fldContactID, fldFirstName, fldLastName, fldCompanyName, fldWebAddress, fldTel2LabelCustom, fldTel2Type)
            VALUES (@main, 'Dee', 'Dep', 'Dee Design', 'www.dee.test', 'Cell', 'MOBILE'); SELECT CAST(SCOPE_IDENTITY() AS int)", ("@main", main));
        var mailbox = service.Mailbox(login);

        var module = Start();
        try
        {
            Contact al = null, dee = null;
            AlroLorService.WaitFor(() => (al = Copy(mailbox, "OTAlt-" + alt)) != null && (dee = Copy(mailbox, "OTDep-" + dependant)) != null, "the alternate and the dependant in Exchange");
            al = Contact.Bind(mailbox, al.Id);
            Assert.Equal(("Alt Accounting", "Q", "www.alt.test", "Office", "WORK", true), (al.CompanyName, al.MiddleName, al.BusinessHomePage, al.GetExtendedPropertyValue("Tel1Label"), al.GetExtendedPropertyValue("Tel1Type"), al.HasPicture));
            Assert.Equal(("Dee Design", "www.dee.test", "Cell", "MOBILE"), (dee.CompanyName, dee.BusinessHomePage, dee.GetExtendedPropertyValue("Tel2Label"), dee.GetExtendedPropertyValue("Tel2Type")));

            // The alternate's home phone edited in Exchange comes back, and its own fields stay.
            RunAgain(employee);
            al.PhoneNumbers[PhoneNumberKey.HomePhone] = "555-0300";
            al.Update(ConflictResolutionMode.AlwaysOverwrite);
            RunAgain(employee);
            AlroLorService.WaitFor(() => (int)service.Scalar("SELECT COUNT(*) FROM tblAltContacts WHERE fldAltContactID = @id AND fldHomePhone = '555-0300'", ("@id", alt)) == 1, "the alternate's home phone in the database");
            Assert.Equal(1, (int)service.Scalar("SELECT COUNT(*) FROM tblAltContacts WHERE fldAltContactID = @id AND fldCompanyName = 'Alt Accounting' AND fldMiddleInitial = 'Q' AND fldWebAddress = 'www.alt.test' AND fldTel1LabelCustom = 'Office'", ("@id", alt)));
        }
        finally { module.Uninitialize(); }
    }
}
