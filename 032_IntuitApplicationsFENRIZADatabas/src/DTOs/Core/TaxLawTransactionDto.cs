using System;

namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Tax_Law_Transaction table.
    /// </summary>
    public class TaxLawTransactionDto
    {
        /// <summary>
        /// One amount per tax law for a return; TaxLawID refers to a TaxLawLookupDto row.
        /// </summary>
        public long TaxLawTID { get; set; }

        public Guid TaxReturnID { get; set; }

        public long TaxLawID { get; set; }

        /// <summary>
        /// Amount is a nullable double, so null means no amount, distinct from zero.
        /// </summary>
        public double? Amount { get; set; }

        public bool? IsImpacted { get; set; }

        /// <summary>
        /// This is used for UI. We will default this to what is in Tax Law Lookup
        /// </summary>
        public string FieldIdentifier { get; set; }

        /// <summary>
        /// This is used for UI. We will default this to what is in Tax Law Lookup
        /// </summary>
        public bool? ShowCheckMark { get; set; }
    }
}
