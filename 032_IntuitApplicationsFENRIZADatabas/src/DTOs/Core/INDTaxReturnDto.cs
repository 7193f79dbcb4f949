/*
 * Individual return record extending TaxReturnDto with filing, spouse and family-link fields.
 * Taxpayer and spouse appear twice, as nullable TaxPayerID and SpouseID and as embedded PersonDto
 * objects, and FilingStatusID is a bare id rather than a FilingStatusLookupDto.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from INDTaxReturn table.
    /// </summary>
    public class INDTaxReturnDto : TaxReturnDto
    {
        public string Salutation { get; set; }
        public bool? IsMFJMFSCompare { get; set; }
        public bool? IsLivingWithSpouse { get; set; }
        public string FamilyLinkParentID { get; set; }
        public bool? IsKiddieModified { get; set; }
        public System.DateTime? LastKiddieTransferDate { get; set; }
        public int? NumOfClientsInFamilyLink { get; set; }
        public string MFJLink { get; set; }
        public string MFJLinkUID { get; set; }
        public string MFJSplitID { get; set; }
        public string ThirdPartyDesignee { get; set; }
        public long? DependentStatus { get; set; }
        public long? SpouseDiedYear { get; set; }
        public long? TaxPayerID { get; set; }
        public long? SpouseID { get; set; }
        public long? FilingStatusID { get; set; }
        /// <summary>
        /// Setting TaxPayer or Spouse does not update TaxPayerID or SpouseID, or the reverse;
        /// either side can be null while the other is set.
        /// </summary>
        public PersonDto TaxPayer { get; set; }
        public PersonDto Spouse { get; set; }
    }
}
