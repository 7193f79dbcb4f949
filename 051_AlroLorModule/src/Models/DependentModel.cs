using System;

namespace AlroLor.Module.Models
{
    /// <summary>A dependant (family member) of a main contact, as the contact sync compares and copies it.</summary>
    public class DependentModel
    {
        /// <summary>The row's ID (the database row's ID member is its link).</summary>
        public int ID => FamilyInfoID;
        public int FamilyInfoID { get; set; }
        public int ContactID { get; set; }
        /// <summary>"OTDep-{FamilyInfoID}".</summary>
        public string OTLinkID { get; set; }
        public string CompanyName { get; set; }
        public string MainCompanyName { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string Title { get; set; }
        public string Department { get; set; }
        public string OfficeLocation { get; set; }
        public string Profession { get; set; }
        public int ProfessionID { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string ZipCode { get; set; }
        public string Country { get; set; }
        public string Email { get; set; }
        public string WorkPhone { get; set; }
        public string WorkPhoneExt { get; set; }
        public string HomePhone { get; set; }
        public string MobileNumber { get; set; }
        public string FaxNumber { get; set; }
        public string WebAddress { get; set; }
        public string Notes { get; set; }
        public string Tel1LabelCustom { get; set; }
        public string Tel1Type { get; set; }
        public string Tel2LabelCustom { get; set; }
        public string Tel2Type { get; set; }
        public string Tel3LabelCustom { get; set; }
        public string Tel3Type { get; set; }
        public string DependentImage { get; set; }
        public string DependentImageUniqueID { get; set; }
        public DateTime ModifiedDate { get; set; }
        public DateTime ModifiedDateUTC { get; set; }
    }
}
