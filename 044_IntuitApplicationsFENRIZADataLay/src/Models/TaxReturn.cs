/*
 * Maps the TaxReturn row, keyed by a Guid, that the other tax entities hang from. Every scalar
 * column except the key is nullable or a string, so a partly filled return can be saved and its
 * missing values read back as null. Single references point to module-specific return records and
 * to the status and module lookups. Collections gather transaction rows that carry this return's
 * ID, such as TaxLawTransaction.TaxReturnID.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{

    [Table("TaxReturn")]
    public class TaxReturn
    {
        /// <summary>
        /// Fills all seven collections with empty sets so children can be added to a new return
        /// before it is saved, without null checks. Single references stay null until they are
        /// assigned or loaded.
        /// </summary>
        public TaxReturn()
        {
            SubClients = new HashSet<SubClient>();
            FormApplTransactions = new HashSet<FormApplTransaction>();
            PPRAccessCodeTransactions = new HashSet<PPRAccessCodeTransaction>();
            StatusTransactions = new HashSet<StatusTransaction>();
            TaxDataTransactions = new HashSet<TaxDataTransaction>();
            TaxLawTransactions = new HashSet<TaxLawTransaction>();
            ReturnStatusTransactions = new HashSet<ReturnStatusTransaction>();
        }

        /// <summary>
        /// Guid key. A TaxLawTransaction points back here by storing this same value in its own
        /// TaxReturnID.
        /// </summary>
        [Key]
        public Guid TaxReturnID { get; set; }

        public string ClientNumber { get; set; }

        public Int64? ModuleID { get; set; }

        public bool? IsMultiStateReturn { get; set; }

        public bool? IsMustItemize { get; set; }

        public long? FirmNumber { get; set; }

        public Int64? PreparedBy { get; set; }

        public Int64? EfileReturn { get; set; }

        public string StateReturn { get; set; }

        /// <summary>
        /// A stored count kept apart from the SubClients collection. Nothing in this class keeps
        /// the two in step.
        /// </summary>
        public Int64? NumberOfSubClients { get; set; }

        public string PrimaryEFStateAbbrev { get; set; }

        public string ResidentState { get; set; }

        public bool? IsFullYearResident { get; set; }

        public DateTime? DueDateOfReturn { get; set; }

        public DateTime? ProcessingDate { get; set; }

        public DateTime? FederalDueDate { get; set; }

        public string Preparer { get; set; }

        public string StaffPreparer { get; set; }

        public string Reviewer { get; set; }

        public string MultiStateInventory { get; set; }

        public string EfileStateInventory { get; set; }

        public string TimeSpent { get; set; }

        public bool? IsEasyAcctImport { get; set; }

        /// <summary>
        /// The lock date and the IsLockedReturn flag are separate columns, and this class does not
        /// tie one to the other.
        /// </summary>
        public DateTime? LockedDate { get; set; }

        public bool? IsLockedReturn { get; set; }

        public bool? IsQBClientImported { get; set; }

        public bool? IsQBInvoiceExport { get; set; }

        public DateTime? DateProformad { get; set; }

        public bool? IsProformadClient { get; set; }

        public bool? IsConsolidated { get; set; }

        /// <summary>
        /// IsCompleted and CompletedDate are independent nullable columns, so either can be set
        /// without the other.
        /// </summary>
        public bool? IsCompleted { get; set; }

        public DateTime? CompletedDate { get; set; }

        public bool? IsUpdatedByCalc { get; set; }

        public string CalcCRCData { get; set; }

        public Int64? ReturnStatusTID { get; set; }

        public DateTime? CurrentStatusDate { get; set; }

        public string CurrentStatusInitials { get; set; }

        /// <summary>
        /// A string, unlike the Guid TaxReturnID, so matching it against a return key needs a
        /// conversion.
        /// </summary>
        public string CrossYearTaxReturnID { get; set; }

        public string FederalProgramVersion { get; set; }

        public bool? IsFederalEFOther1Selected { get; set; }

        public bool? IsFederalEFOther2Selected { get; set; }

        public string FederalEFOthers { get; set; }

        /// <summary>
        /// Virtual single references to per-module return records, which EF can lazy-load on first
        /// access when proxies are enabled.
        /// </summary>
        public virtual AppExpData AppExpData { get; set; }

        public virtual BFTTaxReturn BFTTaxReturn { get; set; }

        public virtual CORTaxReturn CORTaxReturn { get; set; }

        public virtual ESTTaxReturn ESTTaxReturn { get; set; }

        public virtual EXMTaxReturn EXMTaxReturn { get; set; }

        public virtual FIDTaxReturn FIDTaxReturn { get; set; }

        public virtual GFTTaxReturn GFTTaxReturn { get; set; }

        public virtual INDTaxReturn INDTaxReturn { get; set; }

        public virtual PARTaxReturn PARTaxReturn { get; set; }

        public virtual SCOTaxReturn SCOTaxReturn { get; set; }

        /// <summary>
        /// Virtual collections, which EF can lazy-load on first access when proxies are enabled.
        /// </summary>
        public virtual ICollection<SubClient> SubClients { get; set; }

        public virtual ICollection<FormApplTransaction> FormApplTransactions { get; set; }

        public virtual ModuleLookup ModuleLookup { get; set; }

        public virtual ICollection<PPRAccessCodeTransaction> PPRAccessCodeTransactions { get; set; }

        public virtual ReturnStatusLookup ReturnStatusLookup { get; set; }

        public virtual ICollection<ReturnStatusTransaction> ReturnStatusTransactions { get; set; }

        public virtual ICollection<StatusTransaction> StatusTransactions { get; set; }

        public virtual ICollection<TaxDataTransaction> TaxDataTransactions { get; set; }

        public virtual ICollection<TaxLawTransaction> TaxLawTransactions { get; set; }

    }

}
