/*
 * Bridges tax-law lookup data between the application's rule objects and the core tax-law service
 * that the data layer provides. Module names are turned into ids through
 * Utilities.GetModuleIDByName. AutoMapper's static Mapper converts between TaxLawLookupDto and
 * ITaxLawRule in both directions, so its mappings must be configured before these methods run.
 * Each service-backed method logs on entry, logs any exception and rethrows it as a plain
 * Exception whose message is the original's full text.
 */
using System;
using System.Collections.Generic;
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.UtilityMethods;
using log4net;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    public class TaxLawAccess : ITaxLawAccess
    {
        private static readonly ILog _logger = LogManager.GetLogger(typeof(TaxLawAccess));
        
        /// <summary>
        /// Resolved once in the constructor from the data layer's core services and reused by every
        /// call.
        /// </summary>
        private ITaxLawService _taxLawService;

        public TaxLawAccess(IDataLayer dataLayer)
        {
            this._taxLawService = dataLayer.GetCoreServices().GetTaxLawService();
        }

        /// <summary>
        /// Returns a new empty rule and never touches the service.
        /// </summary>
        public ITaxLawRule GetTaxLawRule()
        {
            return new TaxLawRule();
        }

        /// <summary>
        /// Returns a new empty list and never touches the service.
        /// </summary>
        public ITaxLawRuleList GetTaxLawRuleList()
        {
            return new TaxLawRuleList();
        }

        public string GetTaxLawVersionByModule(string moduleChar)
        {
            _logger.Debug("Starts");
            try
            {
                var moduleId = Utilities.GetModuleIDByName(moduleChar);
                // The module id is cast to long for this call, and the version comes back as its
                // string form.
                var version = this._taxLawService.GetTaxLawVersion((long)moduleId);

                return version.ToString();
            }
            catch (Exception e)
            {
                _logger.Error(e);
                // Callers receive a base System.Exception whose message holds the original
                // exception's type, message and stack trace.
                throw new Exception(e.ToString());
            }
        }

        public ITaxLawRuleList GetAllTaxLawRulesByModule(string moduleChar)
        {
            _logger.Debug("Starts");
            try
            {
                var taxLawRuleList = new TaxLawRuleList();

                var moduleId = Utilities.GetModuleIDByName(moduleChar);

                var taxLawLookups = this._taxLawService.GetAllTaxLawLookupByModuleID(moduleId);

                // A null result from the service yields an empty rule list instead of an error.
                if (taxLawLookups != null)
                {
                    this.MapTaxLawLookupDtosToTaxLawRuleList(taxLawRuleList, taxLawLookups);
                }

                return taxLawRuleList;
            }
            catch (Exception e)
            {
                _logger.Error(e);
                throw new Exception(e.ToString());
            }
        }

        public bool AddOrUpdateTaxLawRulesByModule(ITaxLawRuleList taxLawRules, string moduleChar)
        {
            _logger.Debug("Starts");
            try
            {
                var moduleId = Utilities.GetModuleIDByName(moduleChar);

                // Maps the whole rule list to DTOs in one call; the return value is the service's
                // own success flag.
                var taxLawLookups = Mapper.Map<List<TaxLawLookupDto>>(taxLawRules);

                return this._taxLawService.AddOrUpdateTaxLawLookups(taxLawLookups, moduleId);
            }
            catch (Exception e)
            {
                _logger.Error(e);
                throw new Exception(e.ToString());
            }
        }

        private void MapTaxLawLookupDtosToTaxLawRuleList(TaxLawRuleList taxLawRules, List<TaxLawLookupDto> taxLawLookups)
        {
            foreach (var taxLawLookup in taxLawLookups)
            {
                var taxLawRule = Mapper.Map<ITaxLawRule>(taxLawLookup);

                taxLawRules.Add(taxLawRule);
            }
        }

        public void EnableSave()
        {
            // Sets a static flag on TaxReturn, so the change applies process-wide; nothing here
            // sets it back to false.
            TaxReturn.CanSaveTaxLawData = true;
        }
    }
}
