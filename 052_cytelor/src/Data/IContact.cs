/*
 * Describes a contact record's fields: names, addresses, phones, web pages, tax and registration
 * numbers, dates, custom fields, and ids linking it to a company, employee, industry and the
 * portal. It extends IDisposable, so whoever holds one should dispose it.
 */
using System;

namespace cytelor.Data
{
    public interface IContact : IDisposable
    {

        string APXPayerID { get; set; }
        string AddressLine1 { get; set; }
        string AddressLine2 { get; set; }
        string AddressLine3 { get; set; }
        string City { get; set; }
        int CompanyID { get; set; }
        string CompanyName { get; set; }
        /// <summary>
        /// ContactID is the local id. FileHandler passes it to the contact handler to find or
        /// create the portal user, and also to the queued email.
        /// </summary>
        int ContactID { get; set; }
        int? ContactTypeID { get; set; }
        string Country { get; set; }
        bool Current { get; set; }
        string Custom1 { get; set; }
        string Custom2 { get; set; }
        string Custom3 { get; set; }
        string Custom4 { get; set; }
        string Custom5 { get; set; }
        string CustServPhone { get; set; }
        DateTime? DOB { get; set; }
        DateTime? DOI { get; set; }
        int EmployeeID { get; set; }
        string EmailAddress { get; set; }
        string EDDNumber { get; set; }
        string ExtraPhone1 { get; set; }
        string ExtraPhone2 { get; set; }
        string ExtraPhone2Desc { get; set; }
        string FacebookPage { get; set; }
        string FaxPhone { get; set; }
        string FEIN { get; set; }
        string FirstName { get; set; }
        DateTime? FYEnding { get; set; }
        string HomePhone { get; set; }
        int IndustryID { get; set; }
        string IntPhone { get; set; }
        string LastName { get; set; }
        string LinkedInPage { get; set; }
        string MainPhone { get; set; }
        string MobilePhone { get; set; }
        /// <summary>
        /// FileHandler filters portal files by PortalUserID and matches it against the contact
        /// information table. PortalID is not read there.
        /// </summary>
        int PortalID { get; set; }
        int PortalUserID { get; set; }
        string PrintAs { get; set; }
        int? ProductLine1ID { get; set; }
        int? ProductLine2ID { get; set; }
        int? ProductLine3ID { get; set; }
        int? ProfessionID { get; set; }
        string Salutation { get; set; }
        string SocialSecurityNum { get; set; }
        /// <summary>
        /// State is a nullable int, unlike StateID, which is a string.
        /// </summary>
        int? State { get; set; }
        string StateBoardNumber { get; set; }
        string StateID { get; set; }
        int? TaxRegionID { get; set; }
        string TechSupportPhone { get; set; }
        string Title { get; set; }
        string TwitterPage { get; set; }
        string WebAddress { get; set; }
        string WorkPhone { get; set; }
        string ZipCode { get; set; }
    }
}
