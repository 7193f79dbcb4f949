/*
 * Mutable address and phone record keyed by ContactID; PersonDto and OrganisationDto hold it both
 * as a nullable ContactID and as an embedded Contact object.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    public class ContactDto
    {
        public long ContactID { get; set; }

        public string CareOfAddressee { get; set; }

        public string ApartmentNumber { get; set; }

        public string StreetLine1 { get; set; }

        public string StreetLine2 { get; set; }

        /// <summary>
        /// City and State exist as text and as nullable lookup ids; nothing here keeps each pair in
        /// step, so changing one means updating the other.
        /// </summary>
        public string City { get; set; }

        public long? CityID { get; set; }

        public string State { get; set; }

        public long? StateID { get; set; }

        public string Zipcode { get; set; }

        public long? DaytimePreference { get; set; }

        public string HomeTelephone { get; set; }

        public string WorkTelephone { get; set; }

        public string WorkTelephoneExt { get; set; }

        public string FaxNumber { get; set; }

        public string Mobile { get; set; }

        public string Pager { get; set; }

        public string EmailAddress { get; set; }

        public bool? IsForeignAddress { get; set; }

        public string ForeignRegion { get; set; }

        public string ForeignPostalcode { get; set; }

        public string ForeignCountry { get; set; }
    }
}
