/*
 * Copies the individual-return fields from a runtime-typed source object onto an INDTaxReturnDto,
 * one property at a time, as part of the INDTaxReturnService partial class.
 */
using System.Data.Entity;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using static Intuit.Applications.FENRIZA.DatabaseService.Utilities;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using Intuit.Applications.FENRIZA.DatabaseService.Providers.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    /// <summary>
    /// Exposes methods to create, update and delete individual tax returns in a 
    /// physical storage repository.
    /// </summary>
    public partial class INDTaxReturnService : TaxReturnService, IINDTaxReturnService
    {
        /// <summary>
        /// Changes the supplied DTO in place rather than returning a new one, so the caller must
        /// pass a non-null destination because the first assignment dereferences it.
        /// </summary>
        private void MapINDTaxReturnData(dynamic srcINDTaxReturn, INDTaxReturnDto destINDTaxReturnDto)
        {
            // A null source does nothing and raises no error, so the destination keeps whatever
            // values it already had.
            if (srcINDTaxReturn == null)
                return;

            #region Tier 0 Properties

            // Each read is bound at run time, so a source that lacks a member, or holds a value
            // that cannot convert to the DTO property's type, throws here after the earlier fields
            // are already copied.
            destINDTaxReturnDto.ThirdPartyDesignee        = srcINDTaxReturn.ThirdPartyDesignee;
            destINDTaxReturnDto.TaxPayerID                = srcINDTaxReturn.TaxPayerID;
            destINDTaxReturnDto.SpouseID                  = srcINDTaxReturn.SpouseID;
            destINDTaxReturnDto.SpouseDiedYear            = srcINDTaxReturn.SpouseDiedYear;
            destINDTaxReturnDto.DependentStatus           = srcINDTaxReturn.DependentStatus;
            destINDTaxReturnDto.FamilyLinkParentID        = srcINDTaxReturn.FamilyLinkParentID;
            destINDTaxReturnDto.IsKiddieModified          = srcINDTaxReturn.IsKiddieModified;
            destINDTaxReturnDto.LastKiddieTransferDate    = srcINDTaxReturn.LastKiddieTransferDate;
            destINDTaxReturnDto.NumOfClientsInFamilyLink  = srcINDTaxReturn.NumOfClientsInFamilyLink;
            destINDTaxReturnDto.IsLivingWithSpouse        = srcINDTaxReturn.IsLivingWithSpouse;
            destINDTaxReturnDto.IsMFJMFSCompare           = srcINDTaxReturn.IsMFJMFSCompare;
            destINDTaxReturnDto.MFJLink                   = srcINDTaxReturn.MFJLink;
            destINDTaxReturnDto.MFJLinkUID                = srcINDTaxReturn.MFJLinkUID;
            destINDTaxReturnDto.MFJSplitID                = srcINDTaxReturn.MFJSplitID;
            destINDTaxReturnDto.Salutation                = srcINDTaxReturn.Salutation;
            // DTO properties not assigned above keep their existing values.
            destINDTaxReturnDto.FilingStatusID            = srcINDTaxReturn.FilingStatusID;
            #endregion
        }                
    }
}
