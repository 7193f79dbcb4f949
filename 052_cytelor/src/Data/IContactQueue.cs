/*
 * Declares one queued contact update as a flat set of settable fields. ContactID names the contact
 * the entry will change, UpdateID keys the entry itself, and the rest carry new values for the
 * contact's company, address, person, phone, custom and extra details.
 */
using System;
using UnderlyingContactUpdateQueue = LinqLayer.ContactUpdate;

namespace cytelor.Data
{
    /// <summary>
    /// Represents a ContactUpdateQueue entry waiting to be pushed to live data.
    /// </summary>
    public interface IContactQueue
    {
        #region Properties

        #region queue identifier
        /// <summary>
        /// Identifies the queue entry itself and is separate from ContactID, so one contact can
        /// have more than one queued entry.
        /// </summary>
        int UpdateID { get; set; } 
        #endregion

        /// <summary>
        /// Unique ContactID identifies the contact which this entry will update.
        /// </summary>
        int ContactID { get; set; }

        /// <summary>
        /// General Contact Info
        /// </summary>
        string CompanyName { get; set; }
        string PrintAs { get; set; }
        string AddressLine1 { get; set; }
        string AddressLine2 { get; set; }
        string AddressLine3 { get; set; }
        string City { get; set; }
        /// <summary>
        /// Held as a nullable integer id rather than a name, unlike City; IDbContext.GetStateByID
        /// and IDbCache.GetState both take such an int.
        /// </summary>
        int? State { get; set; }
        string ZipCode { get; set; }
        string Country { get; set; }
        string Salutation { get; set; }
        string EmailAddress { get; set; }
        string WebAddress { get; set; }
        string TwitterPageLink { get; set; }
        string FacebookPageLink { get; set; }
        string LinkedInPageLink { get; set; }
        
        /// <summary>
        /// Contact Person Info
        /// </summary>
        string FirstName { get; set; }
        string LastName { get; set; }
        string Title { get; set; }
        string WorkPhone { get; set; }
        string HomePhone { get; set; }
        string FaxPhone { get; set; }
        string MobilePhone { get; set; }
        string ExtraPhone1 { get; set; }
        string IntPhone { get; set; }
        string Custom1 { get; set; }
        string Custom2 { get; set; }
        string Custom3 { get; set; }
        string Custom4 { get; set; }
        string Custom5 { get; set; }

        /// <summary>
        /// Extra Info
        /// </summary>
        int? ProfessionID { get; set; }
        DateTime? DOI { get; set; }
        DateTime? FYEnding { get; set; }
        string FEIN { get; set; }
        string StateID { get; set; }
        DateTime? DOB { get; set; }
        string EDDNumber { get; set; }
        string StateBoardNumber { get; set; }
        /// <summary>
        /// Non-nullable, unlike the ProductLine ids below, so an entry cannot record "no industry".
        /// </summary>
        int IndustryID { get; set; }
        int? ProductLine1ID { get; set; }
        int? ProductLine2ID { get; set; }
        int? ProductLine3ID { get; set; }
        string CustServPhone { get; set; }
        string TechSupporTPhone { get; set; }
        string ExtraPhone2 { get; set; }
        string ExtraPhone2Desc { get; set; }
        int? TaxRegionID { get; set; }
        /// <summary>
        /// Non-nullable like IndustryID, so every entry carries an office value.
        /// </summary>
        int OfficeID { get; set; }
        #endregion
    }

}
