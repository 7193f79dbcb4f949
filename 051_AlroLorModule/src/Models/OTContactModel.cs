using System;

namespace AlroLor.Module.Models
{
    /// <summary>A main contact of the business system, as the contact sync compares and copies it.</summary>
    public class OTContactModel
    {
        /// <summary>The row's ID (the database row's ID member is its link).</summary>
        public int ID => ContactID;
        public int ContactID { get; set; }
        /// <summary>"OTMain-{ContactID}": the key the Exchange contact carries.</summary>
        public string OTLinkID { get; set; }
        public int CompanyID { get; set; }
        public int ContactTypeID { get; set; }
        public int EntityTypeID { get; set; }
        public int OwnerID { get; set; }
        public int AssignedEmpID { get; set; }
        public int ProfessionID { get; set; }
        public string CompanyName { get; set; }
        public string PrintAs { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string ContactMiddleInitial { get; set; }
        public string Title { get; set; }
        public string Department { get; set; }
        public string OfficeLocation { get; set; }
        public string Profession { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string ZipCode { get; set; }
        public string Country { get; set; }
        public string Email { get; set; }
        public string WorkPhone { get; set; }
        public string WorkExtension { get; set; }
        public string HomePhone { get; set; }
        public string MobilePhone { get; set; }
        public string FaxPhone { get; set; }
        public string WebAddress { get; set; }
        public string Notes { get; set; }
        public string Tel1LabelCustom { get; set; }
        public string Tel1Type { get; set; }
        public string Tel2LabelCustom { get; set; }
        public string Tel2Type { get; set; }
        public string Tel3LabelCustom { get; set; }
        public string Tel3Type { get; set; }
        public string ContactImage { get; set; }
        public string ContactImageUniqueID { get; set; }
        public int? ImageSource { get; set; }
        public DateTime ModifiedDate { get; set; }
        public DateTime ModifiedDateUTC { get; set; }
    }
}
