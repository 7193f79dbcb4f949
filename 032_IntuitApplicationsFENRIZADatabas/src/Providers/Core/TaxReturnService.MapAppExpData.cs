/*
 * Builds an AppExpDataDto by copying named members from any dynamic source, or returns null when
 * the source is null.
 */
using System;
using System.Security;
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public abstract partial class TaxReturnService : ITaxReturnService
    {        
        /// <summary>
        /// Member names resolve at runtime, so a source missing any of these members fails only
        /// when this method runs.
        /// </summary>
        protected AppExpDataDto MapAppExpData(dynamic srcAppExpData)
        {
            if (srcAppExpData == null) return null;

            AppExpDataDto aex = new AppExpDataDto();
            // Only the ID gets a fallback: a null TaxReturnID becomes Guid.Empty, while every
            // other member is copied as-is.
            aex.TaxReturnID = srcAppExpData.TaxReturnID ?? System.Guid.Empty;
            aex.AnalyzerVersion = srcAppExpData.AnalyzerVersion;
            // Each value is converted to the DTO property type at runtime, so a null or
            // incompatible value throws here instead of being defaulted.
            aex.PercentCompleteCounter = srcAppExpData.PercentCompleteCounter;
            aex.DoesNotesExist = srcAppExpData.DoesNotesExist; 
            aex.HasMissingDataTagged = srcAppExpData.HasMissingDataTagged; 
            aex.DatabaseReportState = srcAppExpData.DatabaseReportState; 
            aex.IsEFErrorsDisabled = srcAppExpData.IsEFErrorsDisabled; 
            aex.CustomFilter = srcAppExpData.CustomFilter; 
            aex.IsDisplayForEFiling = srcAppExpData.IsDisplayForEFiling; 
            aex.IsREPAccessAuthorized = srcAppExpData.IsREPAccessAuthorized; 
            aex.ClientPassword = srcAppExpData.ClientPassword;

            //for E-Org
            aex.EorganizerReceived = srcAppExpData.EorganizerReceived;
            aex.EorganizerSent = srcAppExpData.EorganizerSent;
           
            return aex;
        }
    }
}
