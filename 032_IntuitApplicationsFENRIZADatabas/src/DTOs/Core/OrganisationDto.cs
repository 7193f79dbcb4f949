/*
 * Mutable organisation record keyed by a non-nullable OrganisationID, with name, entity,
 * accounting and date fields mostly nullable. Its address is held both as a nullable ContactID and
 * as an embedded ContactDto, and PARTaxReturnDto and SubClientDto reuse it through their own
 * Organisation property.
 */
using System;

namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Organisation table.
    /// </summary>
    public class OrganisationDto
    {
        public long OrganisationID { get; set; }

        public string OrganisationName { get; set; }
        public string OrganisationName2 { get; set; }
        public string OrganisationDBA { get; set; }
        public long? ContactID { get; set; }

        public long? TypeofEntity { get; set; }

        public string FederalID { get; set; }

        public long? FiscalYearEnd { get; set; }

        public DateTime? BusinessBeginDate { get; set; }

        public string CustomFilter { get; set; }
        public string PrincipalActivity { get; set; }
        public string BusinessCodeNumber { get; set; }
        public long? AccountingMethod { get; set; }
        public string OtherAccountingMethod { get; set; }
        public ContactDto Contact { get; set; }
    }
}
