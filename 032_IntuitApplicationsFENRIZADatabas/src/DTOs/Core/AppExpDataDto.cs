/*
 * Mutable record of per-return values keyed by a tax return Guid; the counters, flags and strings
 * that follow are all nullable, so callers must handle a missing value apart from zero or false.
 */
using System;

namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from APP_EXP_DATA table.
    /// </summary>
    public class AppExpDataDto
    {
        public Guid TaxReturnID { get; set; }

        public long? AnalyzerVersion { get; set; }
        public long? PercentCompleteCounter { get; set; }
        /// <summary>
        /// Each nullable bool here has three states, so check HasValue before reading Value.
        /// </summary>
        public bool? DoesNotesExist { get; set; }
        public bool? HasMissingDataTagged { get; set; }
        public string DatabaseReportState { get; set; }
        public bool? IsEFErrorsDisabled { get; set; }
        public string CustomFilter { get; set; }
        public bool? IsDisplayForEFiling { get; set; }
        public bool? IsREPAccessAuthorized { get; set; }
        public string ClientPassword { get; set; }
        public long? EorganizerReceived { get; set; }
        public long? EorganizerSent { get; set; }
    }
}
