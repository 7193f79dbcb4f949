namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Tax_Law_Lookup table.
    /// </summary>
    public class TaxLawLookupDto
    {
        /// <summary>
        /// TaxLawVersion and ModuleID are non-nullable and default to zero when unset.
        /// </summary>
        public long TaxLawID { get; set; }

        public string TaxLawName { get; set; }

        public string TaxLawDescription { get; set; }

        public long TaxLawVersion { get; set; }

        public long ModuleID { get; set; }

        public bool? ShowCheckMark { get; set; }

        public string FieldIdentifier { get; set; }
    }
}
