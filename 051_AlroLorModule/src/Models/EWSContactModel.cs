using System;
using System.Collections.Generic;
using System.Linq;
using AlneBex.ServiceModel.Infrastructure.Exchange;
using Microsoft.Exchange.WebServices.Data;

namespace AlroLor.Module.Models
{
    /// <summary>A contact of the employee's Exchange contact folder, copied out of the EWS item.</summary>
    public class EWSContactModel
    {
        private string otLinkID;

        public string UniqueID { get; set; }

        /// <summary>The link to the business system's record the Exchange contact carries (its "OT Link ID" property).</summary>
        public string OTLinkID
        {
            get { return otLinkID ?? ExtendedProperties?.FirstOrDefault(p => p.PropertyDefinition.Equals(OMXUtility.extendedPropertyOTLinkID))?.Value as string; }
            set { otLinkID = value; }
        }
        public string GivenName { get; set; }
        public string MiddleName { get; set; }
        public string Surname { get; set; }
        public string FirstName => GivenName;
        public string LastName => Surname;
        public string FullName { get; set; }
        public string FileAs { get; set; }
        public string ContactInitials { get; set; }
        public string CompanyName { get; set; }
        public string JobTitle { get; set; }
        public string Profession { get; set; }
        public string BusinessHomePage { get; set; }
        public string BusinessHomePageURL => BusinessHomePage;
        public string BodyText { get; set; }
        public DateTime LastModifiedTime { get; set; }
        public byte[] ContactImageByteArray { get; set; }
        public DateTime ContactImageModifiedDateTimeUTC { get; set; }
        public List<PhysicalAddressEntry> PhysicalAddresses { get; set; } = new List<PhysicalAddressEntry>();
        public List<PhoneNumberEntry> PhoneNumbers { get; set; } = new List<PhoneNumberEntry>();
        public List<EmailAddressEntry> EmailAddresses { get; set; } = new List<EmailAddressEntry>();
        public List<ExtendedProperty> ExtendedProperties { get; set; } = new List<ExtendedProperty>();

        public string EmailAddress1 => EmailAddresses.FirstOrDefault(e => e.Key == EmailAddressKey.EmailAddress1)?.Address;

        public bool HasPhoneNumber(PhoneNumberKey key) => PhoneNumbers.Any(p => p.Key == key && !string.IsNullOrEmpty(p.PhoneNumber));

        public string GetExtendedPropertyValue(string key) => ExtendedProperties.GetExtendedPropertyValue(key);

        public string GetLegacyPropertyValue(int tag) => ExtendedProperties.GetLegacyPropertyValue(tag);
    }
}
