/*
 * A COM contract for a client's electronic filing records and their status history. An e-filing is
 * found by client number and its ids. Its statuses are keyed by the e-filing's long Id, and each
 * status's errors by that status's long Id, so callers go from filing to status to error.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.PartnerSync;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess;
using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("35402A30-56EA-48EE-AAB7-75D8B647A614")]
    public interface IEFDataAccess
    {
        String DDRId { get; }
        String TaxProg { get; }
        IEFiling GetEFiling(string clientNum, string efDefAbbrev, string efId, string instanceId, bool create);
        void UpdateEFiling(IEFiling efiling);
        IEFilingList GetEFilings(string clientNum);
        IEFStatusList GetStatuses(long efilingId);
        IEFStatus GetCurrentStatus(long efilingId);
        IEFStatusErrorList GetStatusErrors(long statusId);
        /// <summary>
        /// The date is passed as a string here, unlike IEFTopStatusData, which also gives a
        /// DateTime.
        /// </summary>
        IEFStatus AddStatus(long efilingId, string status, string date, string message, bool setAsCurrent);
        IEFStatusError AddError(long statusId, string errorCode, string problemMsg, string solutionMsg);
        /// <summary>
        /// Same as AddError, with the form, field and occurrence it refers to added.
        /// </summary>
        IEFStatusError AddErrorAndFieldInfo(long statusId, string errorCode, string problemMsg, string solutionMsg, string formId, string fieldId, string fieldOccurance);
        bool HasEFileClient(string clientId);
        /// <summary>
        /// There are two overloads: this one removes only the listed status ids, while the other
        /// takes only the e-filing id.
        /// </summary>
        void RemoveStatuses(long efilingId, long[] statusIds);
        void RemoveStatuses(long efilingId);
        IEFilingTable GetEFilingTable();
        IEFStatusTable GetEFStatusTable();
        IEFTopStatusDataList GetEFTopStatusDataList();
        IEFPartnerSyncDataList GetEFPartnerSyncData();
    }
}
