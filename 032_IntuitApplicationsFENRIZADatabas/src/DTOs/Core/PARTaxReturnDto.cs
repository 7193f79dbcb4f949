/*
 * Extends TaxReturnDto with entity and reporting fields plus an organisation, held both as a
 * nullable OrganisationID and as an embedded OrganisationDto that can be set apart from it.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// DTO to contain EF PAR data
    /// </summary>
    public class PARTaxReturnDto : TaxReturnDto
    {
        public string PrincipalProduct { get; set; }
        public string TaxShelterRegNumber { get; set; }
        public long? TypeofEntity { get; set; }
        public long? TaxMattersPartnerNumber { get; set; }
        public long? PartnersCapitalAccounts { get; set; }
        public long? OrganisationID { get; set; }
        public long? K1ExportTo1040 { get; set; }
        public OrganisationDto Organisation { get; set; }
    }
}
