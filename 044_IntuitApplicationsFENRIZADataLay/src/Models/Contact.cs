/*
 * Stores one address-and-phone record that any number of Person and Organisation rows can share
 * through their ContactID, with optional links to city and state lookups.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("Contact")]
    public class Contact
    {
        /// <summary>
        /// Both collections start as empty sets so code can add related rows to a new Contact
        /// without a null check.
        /// </summary>
        public Contact()
        {
            Organisations = new HashSet<Organisation>();
            Persons = new HashSet<Person>();
        }

        [Key]
        public long ContactID { get; set; }
        public string CareOfAddressee { get; set; }
        public string ApartmentNumber { get; set; }
        public string StreetLine1 { get; set; }
        public string StreetLine2 { get; set; }
        public string City { get; set; }
        /// <summary>
        /// City and CityID sit side by side, free text beside an optional lookup key, and State and
        /// StateID are paired the same way; nothing in this class keeps either pair in step.
        /// </summary>
        public Nullable<long> CityID { get; set; }
        public string State { get; set; }
        public Nullable<long> StateID { get; set; }
        public string Zipcode { get; set; }
        public Nullable<long> DaytimePreference { get; set; }
        public string HomeTelephone { get; set; }
        public string WorkTelephone { get; set; }
        public string WorkTelephoneExt { get; set; }
        public string FaxNumber { get; set; }
        public string Mobile { get; set; }
        public string Pager { get; set; }
        public string EmailAddress { get; set; }
        /// <summary>
        /// IsForeignAddress is a nullable flag next to the three Foreign fields and the domestic
        /// State and Zipcode; nothing in this class clears one group when the other is filled.
        /// </summary>
        public Nullable<bool> IsForeignAddress { get; set; }
        public string ForeignRegion { get; set; }
        public string ForeignPostalcode { get; set; }
        public string ForeignCountry { get; set; }

        public virtual CityLookup CityLookup { get; set; }
        public virtual StateLookup StateLookup { get; set; }
        public virtual ICollection<Organisation> Organisations { get; set; }
        public virtual ICollection<Person> Persons { get; set; }
    }
}
