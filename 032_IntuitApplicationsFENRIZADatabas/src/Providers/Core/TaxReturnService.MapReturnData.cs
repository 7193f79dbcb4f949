/*
 * Copies tax return field values from a runtime-typed source object onto a caller-supplied
 * TaxReturnDto, as one part of the partial TaxReturnService class. The single method fills the DTO
 * in place and returns nothing, so callers create the DTO first and read it afterwards. Member
 * lookups on the source are resolved only when the method runs.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using System;
using System.Linq.Dynamic.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    /// <summary>
    /// For Tax Return. 
    /// This provider class can be used by all service classes for data manipulations.
    /// </summary>
    public abstract partial class TaxReturnService : ITaxReturnService
    {
        /// <summary>
        /// Get EntityFramework Tax return object
        /// Map it to Dto object
        /// </summary>
        protected void MapTaxReturnData(dynamic srcTaxReturn, TaxReturnDto destTaxReturnDto)
        {
            // A null source makes the method return with the DTO left exactly as passed in. The
            // destination is not checked, so a null DTO with a non-null source throws
            // NullReferenceException on the first assignment.
            if (srcTaxReturn != null)
            {
                // Because the source is dynamic, each member read is bound at runtime, and each
                // value is converted at runtime to the DTO property's type. A source lacking one
                // of these members, or holding an incompatible value, throws a
                // RuntimeBinderException midway. Because the fields are assigned in sequence, any
                // earlier fields stay copied when that happens.
                destTaxReturnDto.CalcCRCData = srcTaxReturn.CalcCRCData;
                destTaxReturnDto.ClientNumber = srcTaxReturn.ClientNumber;
                destTaxReturnDto.CompletedDate = srcTaxReturn.CompletedDate;
                destTaxReturnDto.CrossYearTaxReturnID = srcTaxReturn.CrossYearTaxReturnID;
                destTaxReturnDto.DateProformad = srcTaxReturn.DateProformad;
                destTaxReturnDto.DueDateOfReturn = srcTaxReturn.DueDateOfReturn;
                destTaxReturnDto.EfileStateInventory = srcTaxReturn.EfileStateInventory;
                destTaxReturnDto.FederalDueDate = srcTaxReturn.FederalDueDate;
                destTaxReturnDto.FirmNumber = srcTaxReturn.FirmNumber;
                destTaxReturnDto.IsCompleted = srcTaxReturn.IsCompleted;
                destTaxReturnDto.IsConsolidated = srcTaxReturn.IsConsolidated;
                destTaxReturnDto.IsEasyAcctImport = srcTaxReturn.IsEasyAcctImport;
                destTaxReturnDto.EfileReturn = srcTaxReturn.EfileReturn;
                destTaxReturnDto.IsFullYearResident = srcTaxReturn.IsFullYearResident;
                destTaxReturnDto.IsLockedReturn = srcTaxReturn.IsLockedReturn;
                destTaxReturnDto.IsMultiStateReturn = srcTaxReturn.IsMultiStateReturn;
                destTaxReturnDto.IsMustItemize = srcTaxReturn.IsMustItemize;
                destTaxReturnDto.IsProformadClient = srcTaxReturn.IsProformadClient;
                destTaxReturnDto.IsQBClientImported = srcTaxReturn.IsQBClientImported;
                destTaxReturnDto.IsQBInvoiceExport = srcTaxReturn.IsQBInvoiceExport;
                destTaxReturnDto.IsMultiStateReturn = srcTaxReturn.IsMultiStateReturn;
                destTaxReturnDto.IsUpdatedByCalc = srcTaxReturn.IsUpdatedByCalc;
                destTaxReturnDto.LockedDate = srcTaxReturn.LockedDate;
                destTaxReturnDto.ModuleID = srcTaxReturn.ModuleID;
                destTaxReturnDto.MultiStateInventory = srcTaxReturn.MultiStateInventory;
                destTaxReturnDto.NumberOfSubClients = srcTaxReturn.NumberOfSubClients;
                destTaxReturnDto.PrimaryEFStateAbbrev = srcTaxReturn.PrimaryEFStateAbbrev;
                destTaxReturnDto.PreparedBy = srcTaxReturn.PreparedBy;
                destTaxReturnDto.Preparer = srcTaxReturn.Preparer;
                destTaxReturnDto.ProcessingDate = srcTaxReturn.ProcessingDate;
                destTaxReturnDto.ResidentState = srcTaxReturn.ResidentState;
                destTaxReturnDto.ReturnStatusTID = srcTaxReturn.ReturnStatusTID;
                destTaxReturnDto.CurrentStatusDate = srcTaxReturn.CurrentStatusDate;
                destTaxReturnDto.CurrentStatusInitials = srcTaxReturn.CurrentStatusInitials;
                destTaxReturnDto.Reviewer = srcTaxReturn.Reviewer;
                destTaxReturnDto.StaffPreparer = srcTaxReturn.StaffPreparer;
                destTaxReturnDto.StateReturn = srcTaxReturn.StateReturn;
                // The null-coalescing fallback lets the identifier be null on the source while the
                // DTO still receives a value. For example, a source whose TaxReturnID is null
                // yields Guid.Empty on the DTO, while a set identifier is copied unchanged.
                destTaxReturnDto.TaxReturnID = srcTaxReturn.TaxReturnID ?? Guid.Empty;
                destTaxReturnDto.TimeSpent = srcTaxReturn.TimeSpent;
                destTaxReturnDto.FederalProgramVersion = srcTaxReturn.FederalProgramVersion;
                destTaxReturnDto.IsFederalEFOther1Selected = srcTaxReturn.IsFederalEFOther1Selected;
                destTaxReturnDto.IsFederalEFOther2Selected = srcTaxReturn.IsFederalEFOther2Selected;
                // This is the last copy. Any DTO members not assigned above keep whatever values
                // they had before the call.
                destTaxReturnDto.FederalEFOthers = srcTaxReturn.FederalEFOthers;
            }
        }
    }
}
