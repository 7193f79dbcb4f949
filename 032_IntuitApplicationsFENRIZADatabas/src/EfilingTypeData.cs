/*
 * Holds e-filing data for one return: EFINs, formset, SSN, refund method and a federal-or-state
 * marker. It also carries integer flags such as the amended, extension and FBAR boxes, and counts
 * of amended and amended FBAR filings. Setters are internal, so only this assembly fills the
 * values.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public class EfilingTypeData
    {
        public long? AmendedReturnBox { get; internal set; }

        public long? AttachmentsIndicator { get; internal set; }

        public long? AuditAssistSelected { get; internal set; }

        public string BpServiceBureauEfin { get; internal set; }

        public string ClientLastName { get; internal set; }

        public string ConvertedFile { get; internal set; }

        public long? EfActive { get; internal set; }

        public string Efin { get; internal set; }

        public string EfServiceBureauEfin { get; internal set; }

        public long? FirstExtCheckBox { get; internal set; }

        public string FormsetId { get; internal set; }

        public long? HasOverride { get; internal set; }

        public string RefundMethod { get; internal set; }

        public long? ReturnCheckBox { get; internal set; }

        public long? ReturnMode { get; internal set; }

        public string ReturnType { get; internal set; }

        public string Ssn { get; internal set; }

        public string FedOrState { get; internal set; }

        public long? ReturnStatusIndicator { get; internal set; }

        public long? FbarCheckBox { get; internal set; }

        public long? FbarAmendedCheckBox { get; internal set; }

        /// <summary>
        /// AmendedCount is the only property here with a public setter, so code outside this
        /// assembly can assign it after the object is built.
        /// </summary>
        public long? AmendedCount { get; set; }

        public long? AmendedFbarCount { get; internal set; }
    }
}
