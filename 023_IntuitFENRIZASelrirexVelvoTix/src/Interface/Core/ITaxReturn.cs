using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the ITaxReturn.
    /// </summary>
    [ComVisible(true)]
    [Guid("2949701D-1A98-4320-8054-34A23EE6309C")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ITaxReturn
    {
        /// <summary>
        /// Gets a TaxReturnID.
        /// </summary>
        Guid TaxReturnID
        {
            // This is get-only: the identity of a return is fixed once it exists.
            get;
        }
        /// <summary>
        /// Gets a ClientNumber.
        /// </summary>
        string ClientNumber
        {
            // This is read-only; ITaxReturnList.IndexOf looks returns up by this value.
            get;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsMultiStateReturn"/>.
        /// </summary>
        string IsMultiStateReturn
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsMustItemize"/>.
        /// </summary>
        string IsMustItemize
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="FirmNumber"/>.
        /// </summary>
        string FirmNumber
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="PreparedBy"/>.
        /// </summary>
        string PreparedBy
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="EfileReturn"/>.
        /// </summary>
        string EfileReturn
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="StateReturn"/>.
        /// </summary>
        string StateReturn
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="NumberOfSubClients"/>.
        /// </summary>
        string NumberOfSubClients
        {
            // This stores a count as a string, separate from GetSubClients().Count, so the two can
            // disagree unless the implementation keeps them in step.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="PrimaryEFStateAbbrev"/>.
        /// </summary>
        string PrimaryEFStateAbbrev
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="FederalProgramVersion"/>.
        /// </summary>
        string FederalProgramVersion
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ResidentState"/>.
        /// </summary>
        string ResidentState
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsFullYearResident"/>.
        /// </summary>
        string IsFullYearResident
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="DueDateOfReturn"/>.
        /// </summary>
        string DueDateOfReturn
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ProcessingDate"/>.
        /// </summary>
        string ProcessingDate
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Preparer"/>.
        /// </summary>
        string Preparer
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="StaffPreparer"/>.
        /// </summary>
        string StaffPreparer
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Reviewer"/>.
        /// </summary>
        string Reviewer
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="MultiStateInventory"/>.
        /// </summary>
        string MultiStateInventory
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="EfileStateInventory"/>.
        /// </summary>
        string EfileStateInventory
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="TimeSpent"/>.
        /// </summary>
        string TimeSpent
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsEasyAcctImport"/>.
        /// </summary>
        string IsEasyAcctImport
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="LockedDate"/>.
        /// </summary>
        string LockedDate
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsLockedReturn"/>.
        /// </summary>
        string IsLockedReturn
        {
            // This is a string flag that pairs with LockedDate above it.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsQBClientImported"/>.
        /// </summary>
        string IsQBClientImported
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsQBInvoiceExport"/>.
        /// </summary>
        string IsQBInvoiceExport
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="DateProformad"/>.
        /// </summary>
        string DateProformad
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsProformadClient"/>.
        /// </summary>
        string IsProformadClient
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsConsolidated"/>.
        /// </summary>
        string IsConsolidated
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CurrentStatusDate"/>.
        /// </summary>
        string CurrentStatusDate
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CurrentStatusInitials"/>.
        /// </summary>
        string CurrentStatusInitials
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ReturnStatusTID"/>.
        /// </summary>
        string ReturnStatusTID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsCompleted"/>.
        /// </summary>
        string IsCompleted
        {
            // This is a string flag that pairs with CompletedDate.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CompletedDate"/>.
        /// </summary>
        string CompletedDate
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsUpdatedByCalc"/>.
        /// </summary>
        string IsUpdatedByCalc
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CalcCRCData"/>.
        /// </summary>
        string CalcCRCData
        {
            // The string holds a check value for the calculation data and works together with
            // IsUpdatedByCalc.
            get;
            set;
        }
        /// <summary>
        /// Gets a CrossYearTaxReturnID.
        /// </summary>
        string CrossYearTaxReturnID
        {
            // This is read-only, unlike most members here, so the link to another year's return
            // cannot be set through this interface.
            get;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsFederalEFOther1Selected"/>.
        /// </summary>
        string IsFederalEFOther1Selected
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsFederalEFOther2Selected"/>.
        /// </summary>
        string IsFederalEFOther2Selected
        {
            get;
            set;
        }
        /// <summary>
        /// Gets a AppExpData.
        /// </summary>
        IAppExpData AppExpData
        {
            // This is get-only; the extra data is edited in place through the returned
            // IAppExpData.
            get;
        }
        /// <summary>
        /// Gets a FieldValue.
        /// </summary>
        /// <param name="identifier">Provides information about identifier.</param>
        /// <returns>Returns the string</returns>
        string GetFieldValue(string identifier);
        /// <summary>
        /// Sets a FieldValue.
        /// </summary>
        /// <param name="identifier">Provides information about identifier.</param>
        /// <param name="value">Provides information about value.</param>
        void SetFieldValue(string identifier, string value);
        /// <summary>
        /// Adds a SubClient.
        /// </summary>
        /// <param name="subClientNumber">Provides information about subClientNumber.</param>
        /// <returns>Returns the ISubClient</returns>
        ISubClient AddSubClient(int subClientNumber);
        /// <summary>
        /// Deletes a SubClient.
        /// </summary>
        /// <param name="subClientNumber">Provides information about subClientNumber.</param>
        void DeleteSubClient(int subClientNumber);
        /// <summary>
        /// Renumbers a SubClients.
        /// </summary>
        void RenumberSubClients();
        /// <summary>
        /// Gets a REPAccessCode.
        /// </summary>
        /// <param name="state">Provides information about state.</param>
        /// <returns>Returns the string</returns>
        string GetREPAccessCode(string state);
        /// <summary>
        /// Saves a REPAccessCode.
        /// </summary>
        /// <param name="state">Provides information about state.</param>
        /// <param name="accessCode">Provides information about accessCode.</param>
        /// <returns>Returns the bool</returns>
        bool SaveREPAccessCode(string state, string accessCode);
        /// <summary>
        /// Provides save.
        /// </summary>
        void Save();
        /// <summary>
        /// Provides setstatus.
        /// </summary>
        /// <param name="statusName">Provides information about statusName.</param>
        /// <param name="statusValue">Provides information about statusValue.</param>
        void SetStatus(string statusName, int statusValue);
        /// <summary>
        /// Gets a Status.
        /// </summary>
        /// <param name="statusName">Provides information about statusName.</param>
        /// <returns>Returns the IStatus</returns>
        IStatus GetStatus(string statusName);
        /// <summary>
        /// Gets a NewReturnStatus.
        /// </summary>
        /// <returns>Returns the IReturnStatus</returns>
        IReturnStatus GetNewReturnStatus();
        /// <summary>
        /// Provides setreturnstatus.
        /// </summary>
        /// <param name="returnStatus">Provides information about returnStatus.</param>
        void SetReturnStatus(IReturnStatus returnStatus);
        /// <summary>
        /// Gets a ReturnStatus.
        /// </summary>
        /// <param name="returnStatusID">Provides information about returnStatusID.</param>
        /// <returns>Returns the IReturnStatus</returns>
        IReturnStatus GetReturnStatus(int returnStatusID);
        /// <summary>
        /// Gets a SubClients.
        /// </summary>
        /// <returns>Returns the ISubClientList</returns>
        ISubClientList GetSubClients();
    }
}
