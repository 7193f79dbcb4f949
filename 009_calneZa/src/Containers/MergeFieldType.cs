/*
 * Lists merge fields, each pairing a fixed integer with a display label held in a
 * System.ComponentModel Description attribute, and marks some of them with MergeFieldHidden. The
 * label text can differ from the member name: MyCompany is labelled "My Company Name" and SSN
 * "Social Security Number".
 */
using System;
using System.ComponentModel;
using calneZa.Attributes;

namespace calneZa.Containers
{
    /// <summary>
    /// Every value is set explicitly and leaves gaps (1, 2 and 5 to 10 are unused), so adding a
    /// member never shifts existing numbers, but renumbering one changes which member a stored
    /// integer maps to.
    /// </summary>
    public enum MergeFieldType
    {
        /// <summary>
        /// None is 0, so it is the default of any unset field of this type; it also carries the
        /// hidden mark.
        /// </summary>
        [MergeFieldHidden]
        [Description("None")]
        None = 0,
        /// <summary>
        /// The label here is "My Company Name", not the member name, so matching on label text and
        /// matching on the name give different strings.
        /// </summary>
        [Description("My Company Name")]
        MyCompany = 3,
        [Description("My Company Info")]
        MyCompanyInfo = 4,
        [Description("Account Manager")]
        AccountManager = 11,
        [Description("Account Number")]
        AccountNumber = 12,
        /// <summary>
        /// AddressBlock is marked hidden while the separate address parts that follow are not.
        /// </summary>
        [MergeFieldHidden]
        [Description("Address Block")]
        AddressBlock = 13,
        [Description("Address Line 1")]
        AddressLine1 = 14,
        [Description("Address Line 2")]
        AddressLine2 = 15,
        [Description("City")]
        City = 16,
        [Description("Client Since")]
        ClientSince = 17,
        [Description("Company Name")]
        CompanyName = 18,
        [Description("Contact Type")]
        ContactType = 19,
        [Description("Country")]
        Country = 20,
        [Description("Custom 1")]
        Custom1 = 21,
        [Description("Custom 2")]
        Custom2 = 22,
        [Description("Custom 3")]
        Custom3 = 23,
        [Description("Custom 4")]
        Custom4 = 24,
        [Description("Custom 5")]
        Custom5 = 25,
        [Description("Customer Number")]
        CustomerNumber = 26,
        [Description("Customer Service Phone")]
        CustomerServicePhone = 27,
        [Description("DOB")]
        DOB = 28,
        [Description("DOI")]
        DOI = 29,
        [Description("EDD Number")]
        EDDNumber = 30,
        [Description("Email Address")]
        EmailAddress = 31,
        [Description("Entity Type")]
        EntityType = 32,
        [Description("Extra Phone 1")]
        ExtraPhone1 = 33,
        [Description("Extra Phone 1 Description")]
        ExtraPhone1Desc = 34,
        /// <summary>
        /// Of the two extra phone slots, only the second and its description carry the hidden mark.
        /// </summary>
        [MergeFieldHidden]
        [Description("Extra Phone 2")]
        ExtraPhone2 = 35,
        [MergeFieldHidden]
        [Description("Extra Phone 2 Description")]
        ExtraPhone2Desc = 36,
        [Description("FEIN")]
        FEIN = 37,
        [Description("FY Ending")]
        FYEnding = 38,
        [Description("Fax Phone")]
        FaxPhone = 39,
        [Description("First Name")]
        FirstName = 40,
        [Description("Home Phone")]
        HomePhone = 41,
        [Description("Industry")]
        Industry = 42,
        [Description("International Phone")]
        InternationalPhone = 43,
        [Description("Last Name")]
        LastName = 44,
        [Description("Main Phone")]
        MainPhone = 45,
        [Description("Mobile Phone")]
        MobilePhone = 46,
        [Description("Print As")]
        PrintAs = 47,
        [Description("Profession")]
        Profession = 48,
        [Description("Salutation")]
        Salutation = 49,
        [Description("Social Security Number")]
        SSN = 50,
        [Description("State")]
        State = 51,
        [Description("State Board Number")]
        StateBoardNumber = 52,
        [Description("State ID Number")]
        StateIDNumber = 53,
        [Description("Tech Support Phone")]
        TechSupportPhone = 54,
        [Description("Title")]
        Title = 55,
        [Description("Web Address")]
        WebAddress = 56,
        [Description("Work Extension")]
        WorkExtension = 57,
        [Description("Work Phone")]
        WorkPhone = 58,
        [Description("Zip Code")]
        ZipCode = 59,
        /// <summary>
        /// Every member from ReferenceID through SpouseTest, values 60 to 64, carries the hidden
        /// mark.
        /// </summary>
        [MergeFieldHidden]
        [Description("Reference ID")]
        ReferenceID = 60,
        [MergeFieldHidden]
        [Description("Secondary Email")]
        SecondaryEmail = 61,
        [MergeFieldHidden]
        [Description("Secondary First Name")]
        SecondaryFirstName = 62,
        [MergeFieldHidden]
        [Description("Secondary Last Name")]
        SecondaryLastName = 63,
        /// <summary>
        /// SpouseTest holds the highest value, 64; casting an integer that is not listed, such as
        /// 5, still compiles but gives a value for which Enum.IsDefined returns false.
        /// </summary>
        [MergeFieldHidden]
        [Description("Spouse Exists Test")]
        SpouseTest = 64,
    }
}
