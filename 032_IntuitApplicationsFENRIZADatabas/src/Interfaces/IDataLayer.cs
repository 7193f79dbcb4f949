/*
 * Defines the data-access contract for the SQLite entity store: clients and their per-module tax
 * records, the e-filing hierarchy, reporting views, database maintenance, and the two service
 * aggregates. The parameter names trace the e-filing chain: an EfilableClient owns EfilingTypes,
 * which own EfilingRecTypes, which own EfStates, which own EfRejects. Most service-specific
 * lookups take a string client ID, a state code and a DBRecTypeEnum together to pick one record
 * type. Appointment and core services are reached through GetAppointmentManagerServices and
 * GetCoreServices.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;

using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using Intuit.Applications.ProSeries.AvengerReports.Models;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces
{
    /// <summary>
    /// SqLite is the only member, so its underlying value is 0 and it is also the value of any
    /// unset ProviderType.
    /// </summary>
    public enum ProviderType
    {
        SqLite,
    }

    /// <summary>
    /// Data layer interface
    /// </summary>
    public interface IDataLayer
    {
        #region Client

        /// <summary>
        /// Clients have two keys: the string clientId used here and in most lookups, and the long
        /// id used by GetClientById.
        /// </summary>
        Client GetAllClientDataByClientId(string clientId);
        List<Client> GetAllClientDataByClientIds(List<string> clientIds);
        Client AddNewClient(Client client);
        void AddNewClients(List<Client> clients);
        /// <summary>
        /// Only the single-client delete returns a value, a long; DeleteClients returns nothing.
        /// </summary>
        long DeleteClient(string clientId);
        void DeleteClients(List<string> clientIds);

        #endregion

        #region TaxModule

        Individual AddNewIndividual(Individual individual);
        IndividualNR AddNewIndividualNR(IndividualNR individualNr);
        Organizer AddNewOrganizer(Organizer organizer);
        Partnership AddNewPartnership(Partnership partnership);
        SCorporation AddNewSCorporation(SCorporation sCorporation);
        Corporation AddNewCorporation(Corporation corporation);
        Estate AddNewEstate(Estate estate);
        Exempt AddNewExempt(Exempt exempt);
        Fiduciary AddNewFiduciary(Fiduciary fiduciary);
        Gift AddNewGift(Gift gift);
        Benefit AddNewBenefit(Benefit benefit);

        #endregion

        #region Client/TaxModule Retrieval

        Client GetClientById(long id);
        Client GetClientByClientId(string clientId);
        /// <summary>
        /// The module is chosen by TaxModuleEnum here and by the type argument T in the two generic
        /// overloads; T has no constraint, so any type compiles.
        /// </summary>
        TaxModule GetTaxModuleByClientId(string clientId, TaxModuleEnum taxModuleEnum);
        TaxModule GetTaxModuleByClientId<T>(string clientId);
        TaxModule GetTaxModuleById<T>(long id);

        #endregion

        #region Data Views

        IEnumerable<object> GetEFViewData();
        IEnumerable<object> GetEFViewDataCoreAll();
        IEnumerable<object> GetEFViewDataCorePending(string acceptedStatus);
        IEnumerable<object> GetEFViewDataCoreAccepted(string acceptedStatus);
        IEnumerable<EfTopStatusView> GetEFTopStatusViewData();
        IEnumerable<EfPartnerSyncViewRecord> GetEFPartnerSyncViewData();

        #endregion

        #region EfilableClient

        EfilableClient AddNewEfilableClient(EfilableClient efilableClient);
        EfilableClient GetEfilableClientById(long id);
        /// <summary>
        /// Overloaded on the key type: a long argument binds to this form and a string argument to
        /// the next one.
        /// </summary>
        EfilableClient GetEfilableClientByClientId(long clientId);
        EfilableClient GetEfilableClientByClientId(string clientId);

        #endregion

        #region EfilingType

        EfilingType AddNewEfilingType(EfilingType efilingType);
        EfilingType GetEfilingTypeById(long id);
        List<EfilingType> GetEfilingTypeByEfilableClientId(long id);
        List<EfilingType> GetActiveEfilingTypesByClientId(string clientId);

        #endregion

        #region EfilingRecType

        EfilingRecType AddNewEfilingRecType(EfilingRecType efilingRecType);
        EfilingRecType GetEfilingRecTypeById(long id);
        List<EfilingRecType> GetEfilingRecTypeByEfilingTypeId(long id);
        /// <summary>
        /// Adding a DBRecTypeEnum narrows the list form above to a single record type under one
        /// EfilingType.
        /// </summary>
        EfilingRecType GetEfilingRecTypeByEfilingTypeId(long id, DBRecTypeEnum eDBRecType);
        IEnumerable<ClientEfilingRecType> GetAllClientEfilingRecTypes();

        #endregion

        #region EfState

        EfState AddNewEfStatus(EfState efStatus);
        EfState GetEfStatusById(long id);
        List<EfState> GetEfStatusByEfilingRecTypeId(long id);
        List<EfState> GetAllEfStatuses();
        /// <summary>
        /// Argument order matters: the incoming record type comes first, then the one read from the
        /// database.
        /// </summary>
        void ReconcileEfStatusesByRecType(EfilingRecType incomingEfilingRecType, EfilingRecType dbEfilingRecType);
        void DeleteEfilingRecTypeStatuses(long id, long[] efStatusIds);

        #endregion

        #region EfReject

        EfReject AddNewEfReject(EfReject efReject);
        EfReject GetEfRejectById(long id);
        List<EfReject> GetEfRejectByEfStatusId(long id);

        #endregion

        #region Service specific methods

        /// <summary>
        /// These methods share the key triple of clientId, stateCode and eDBRecType; the enum picks
        /// among return, extension, amended, payment and FBAR record types.
        /// </summary>
        EfBatchItemDbInfo GetEfBatchItemInfo(string clientId, string stateCode, DBRecTypeEnum eDBRecType);
        List<EfDbKey> GetEfDbKey(string clientId, bool onlyActive);
        List<OlaData> GetOlaAuthData(int olaFlag1, int olaFlag2);
        EfilingTypeData GetEfilingTypeData(string clientId, string stateCode, DBRecTypeEnum eDBRecType);
        EfilingType GetEfilingTypeByStateCode(long efilableClientId, string stateCode);
        EfilingType GetEfilingTypeByReturnType(long efilableClientId, string returnType);
        /// <summary>
        /// Estimated and other payments have their own lookups, keyed by the long efilable client
        /// id and a state code, with no DBRecTypeEnum argument.
        /// </summary>
        EfilingType GetEfilingTypeForEstPmt(long efilableClientId, string stateCode);
        EfilingType GetEfilingTypeForOtherPmt(long efilableClientId, string stateCode);
        EfilingRecType GetEfilingRecTypeByRecType(string clientId, string stateCode, DBRecTypeEnum eDBRecType);
        EfilingRecType GetEfilingRecTypeByClientIdStateCode(string clientId, string stateCode, DBRecTypeEnum eDBRecType);
        EfState GetEfCurrentStatusForRecType(string clientId, string stateCode, DBRecTypeEnum eDBRecType);
        void SetLockStatus(string clientId, bool lockStatus);
        EfilingType GetEfilingTypeByClientIdStateCode(string clientId, string stateCode, DBRecTypeEnum eDBRecType);
        IEnumerable<FindClientBySSNEINDTO> GetEfilableClientsViaSSNEIN(string ssnein, string stateCode, DBRecTypeEnum eDBRecType);
        IEnumerable<FindClientBySSNEINDTO> GetEfilableClientsViaSSNEINAndFormSetId(string ssnein, string formsetId, string stateCode, DBRecTypeEnum eDBRecType);
        void UpdateClient(Client updatingClient);

        #endregion

        #region EfFbar

        EfFbar AddNewEfFbar(EfFbar efFbar);
        EfFbar GetEfFbarByEFilingTypeId(long efilingTypeId);

        #endregion

        #region EfEstimatedPayment

        EfEstimatedPayment AddNewEfEstimatedPayment(EfEstimatedPayment efEstimatedPayment);
        EfEstimatedPayment GetEfEstimatedPaymentByEFilingTypeId(long efilingTypeId);

        #endregion

        #region EfOtherPayment

        EfOtherPayment AddNewEfOtherPayment(EfOtherPayment efOtherPayment);
        EfOtherPayment GetEfOtherPaymentByEFilingTypeId(long efilingTypeId);

        #endregion

        #region Versioning

        bool IsEntityDBVersionsMismatch();

        #endregion

        #region Rollback
        /// <summary>
        /// matchingStatuses is an array of status strings, passed with the same client, state and
        /// record-type key as the lookups above.
        /// </summary>
        void RollbackToLastAcceptedStatus(string clientId, string stateCode, DBRecTypeEnum dbRecTypeEnum, string[] matchingStatuses);

        #endregion

        #region misc

        bool IsDuplicateSSN(string clientId, string stateCode);

        /// <summary>
        /// BackupDatabase and RestoreDatabase both default suffix to ".backup", so calls without an
        /// argument use the same suffix; when choosing another suffix, pass the same value to both.
        /// </summary>
        void BackupDatabase(string suffix = ".backup");
        void RestoreDatabase(string suffix = ".backup");
        void ResetDatabase();
        bool IsDatabaseIntegrated();

        List<Client> GetClientViaTaxClientId(string taxClientId, string stateCode, DBRecTypeEnum eDBRecType);
        bool HadAnotherDuplicateSSNEfiled(string clientId, string stateCode, DBRecTypeEnum eDBRecType);

        #endregion

        #region Bulk Methods

        /// <summary>
        /// Takes a ConcurrentQueue, which lets several producer threads enqueue clients without
        /// extra locking.
        /// </summary>
        void AddNewClientsBulk(ConcurrentQueue<Client> clients);

        #endregion

        #region DB Corruption

        /// <summary>
        /// Both checks take an exception that has already been caught and return a bool, so they
        /// classify failures after the fact rather than guard an operation.
        /// </summary>
        bool IsDatabaseCorrupted(Exception e);
        bool IsDatabaseInaccessible(Exception e);

        #endregion

        #region EF DB Migration Methods

        string GetClientIdByTaxClientId(string taxClientId);

        #endregion
        /// <summary>
        /// file and stateCode default to null; the two-string overload below takes a single record
        /// type and status instead of arrays.
        /// </summary>
        IEnumerable<ReportModel> GetReportInfo(string[] rectypes, string[] statuses, string file = null, string stateCode = null);
        IEnumerable<ReportModel> GetReportInfo(string rectype, string status);
        IEnumerable<ReportModel> GetReportInfoWithStatusHistory(string[] rectypes, string file = null, string stateCode = null);
        List<string> GetClientClientIds();
        /// <summary>
        /// Handles the exception for corrupted DB for a db connection
        /// </summary>
        bool HandleExceptionForCorruptedDB(Exception ex);

        /// <summary>
        /// Returns view data for a specific taxModule
        /// </summary>
        /// <param name="taxModuleName"></param>
        IEnumerable<object> GetTaxModuleViewData(string taxModuleName);

        /// <summary>
        /// Entry points to the appointment and core service aggregates; each aggregate hands out
        /// its individual services through its own getters.
        /// </summary>
        IAppointmentManagerServices GetAppointmentManagerServices();
        ICoreServices GetCoreServices();
        bool ExecuteVacuumCommand();
        bool ExecuteDBRecovery();
        /// <summary>
        /// Read-only: callers can read the size but cannot set it through this interface.
        /// </summary>
        long DBFileSize { get; }

        void DeleteEfilingRecType(long efilingTypeId, EfilingRecType efilingRecType);
    }
}
