using System;

namespace AlroLor.Module.Models
{
    /// <summary>An alternate contact of a main contact, as the contact sync compares and copies it.</summary>
    public class AlternateModel
    {
        /// <summary>The row's ID (the database row's ID member is its link).</summary>
        public int ID => AltContactID;
        public int AltContactID { get; set; }
        public int ContactID { get; set; }
        /// <summary>"OTAlt-{AltContactID}".</summary>
        public string OTLinkID { get; set; }
        public string CompanyName { get; set; }
        public string MainCompanyName { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string ContactMiddleInitial { get; set; }
        public string Title { get; set; }
        public string Profession { get; set; }
        public int ProfessionID { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string City { get; set; }
        public LinqLayer.State State { get; set; }
        public string Zip { get; set; }
        public string Country { get; set; }
        public string EmailAddress { get; set; }
        public string WorkPhone { get; set; }
        public string WorkExt { get; set; }
        public string HomePhone { get; set; }
        public string Mobile { get; set; }
        public string Fax { get; set; }
        public string WebAddress { get; set; }
        public string Notes { get; set; }
        public string Tel1LabelCustom { get; set; }
        public string Tel1Type { get; set; }
        public string Tel2LabelCustom { get; set; }
        public string Tel2Type { get; set; }
        public string Tel3LabelCustom { get; set; }
        public string Tel3Type { get; set; }
        public string AlternateContactImage { get; set; }
        public string AlternateContactImageUniqueID { get; set; }
        public DateTime ModifiedDate { get; set; }
        public DateTime ModifiedDateUTC { get; set; }
    }
}
