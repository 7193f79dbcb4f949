/*
 * Defines a tax return and the rows that go with it. TaxReturnDto holds one return's scalar
 * columns plus lists of child transaction rows. The smaller types each describe a single row: an
 * ID-to-client mapping, an access-code lookup entry, an access-code value, and a tax-data amount.
 * Every transaction row repeats the parent's TaxReturnID Guid, so a row can be tied back to its
 * return even when it is handled apart from the parent. Most scalar columns are nullable, so an
 * unset value stays null instead of reading as false, zero or DateTime.MinValue.
 */
using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// TaxReturn Data Transfer Object that is used to transfer data between DBManager and the DBManager Service
    /// </summary>
    public class TaxReturnDto
    {
        #region Public Properties

        /// <summary>
        /// Non-nullable Guid: an unset instance holds Guid.Empty, not null, so a null check never
        /// catches a missing ID.
        /// </summary>
        public Guid TaxReturnID { get; set; }
        public string ClientNumber { get; set; }
        public long? ModuleID { get; set; }
        public bool? IsMultiStateReturn { get; set; }
        public bool? IsMustItemize { get; set; }
        public long? FirmNumber { get; set; }
        public long? PreparedBy { get; set; }
        public long? EfileReturn { get; set; }
        public string StateReturn { get; set; }
        public long? NumberOfSubClients { get; set; }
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
        public DateTime? LockedDate { get; set; }
        public bool? IsLockedReturn { get; set; }
        public bool? IsQBClientImported { get; set; }
        public bool? IsQBInvoiceExport { get; set; }
        public DateTime? DateProformad { get; set; }
        public bool? IsProformadClient { get; set; }
        public bool? IsConsolidated { get; set; }
        public bool? IsCompleted { get; set; }
        public DateTime? CompletedDate { get; set; }
        public DateTime? CurrentStatusDate { get; set; }
        public string CurrentStatusInitials { get; set; }
        public bool? IsUpdatedByCalc { get; set; }
        public string CalcCRCData { get; set; }
        public long? ReturnStatusTID { get; set; }
        /// <summary>
        /// CrossYearTaxReturnID is a string, not a Guid like TaxReturnID, so comparing the two
        /// needs a conversion.
        /// </summary>
        public string CrossYearTaxReturnID { get; set; }
        public string FederalProgramVersion { get; set; }
        public bool? IsFederalEFOther1Selected { get; set; }
        public bool? IsFederalEFOther2Selected { get; set; }
        public string FederalEFOthers { get; set; }
        public AppExpDataDto AppExpData { get; set; }
        /// <summary>
        /// None of the child lists has an initializer, so each is null until assigned; test for
        /// null before iterating or adding.
        /// </summary>
        public List<SubClientDto> SubClients { get; set; }
        public List<TaxLawTransactionDto> TaxLawTransactions { get; set; }
        public List<FormApplTransactionDto> FormApplTransactions { get; set; }
        public List<TaxDataTransactionDto> TaxDataTransactions { get; set; }
        public List<StatusTransactionDto> StatusTransactions { get; set; }
        public List<ReturnStatusTransactionDto> ReturnStatusTransactions { get; set; }
        public List<PPRAccessCodeTransactionDto> PPRAccessCodeTransactions { get; set; }

        #endregion
    }

    /// <summary>
    ///  TaxReturn ID Mapping Data Transfer Object that is used to transfer data between DBManager and the DBManager Service  
    ///  such as bulk inserting tax return ID.
    /// </summary>
    public class TaxReturnIDMappingDto
    {
        #region Public Properties

        /// <summary>
        /// Only the two key columns, so a mapping row carries no other return data.
        /// </summary>
        public Guid TaxReturnID { get; set; }
        public string ClientNumber { get; set; }

        #endregion
    }

    /// <summary>
    ///PPRAccessCodeLookupDto Lookup Data Transfer Object that is used to transfer data between DBManager and the DBManager Service 
    /// </summary>
    public class PPRAccessCodeLookupDto
    {
        #region Public Properties

        /// <summary>
        /// AccessCodeID is an int here but a long in PPRAccessCodeTransactionDto, so a lookup value
        /// widens implicitly into a transaction, while going back needs an explicit cast.
        /// </summary>
        public int AccessCodeID { get; set; }
        public string AccessCodeName { get; set; }
        public string AccessCodeState { get; set; }

        #endregion
    }

    /// <summary>
    /// TaxReturn PPRAccessCode Data Transfer Object that is used to transfer data between DBManager and the DBManager Service 
    /// </summary>
    public class PPRAccessCodeTransactionDto
    {
        #region Public Properties

        public long AccessCodeTID { get; set; }
        public Guid TaxReturnID { get; set; }
        public long AccessCodeID { get; set; }
        public string AccessCode { get; set; }

        #endregion
    }


    /// <summary>
    /// One tax-data value for a return: a nullable Amount with its FieldIdentifier and TaxDataID,
    /// tied to its parent by TaxReturnID.
    /// </summary>
    public class TaxDataTransactionDto
    {
        #region Public Properties

        public long TaxDataTID { get; set; }
        public Guid TaxReturnID { get; set; }
        public long TaxDataID { get; set; }
        /// <summary>
        /// Nullable, so a missing amount (null) stays distinct from an entered 0.
        /// </summary>
        public double? Amount { get; set; }
        public string FieldIdentifier { get; set; }

        #endregion
    }

}
