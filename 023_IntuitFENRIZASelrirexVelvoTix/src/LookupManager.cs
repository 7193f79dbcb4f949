/*
 * Caches module, access-code and filing-status lookup rows in static dictionaries so callers can
 * fetch them by key without going back to the database. Initialize must run first: it pulls each
 * list once from the data layer's lookup service and replaces the dictionaries. Every getter
 * throws a plain Exception while its table is still null. Getters index directly, so a key missing
 * from the loaded rows throws KeyNotFoundException rather than returning null.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using System;
using System.Collections.Concurrent;
using System.Linq;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    internal class LookupManager
    {
        private static ConcurrentDictionary<string, ModuleLookupDto> _moduleLookup; // has char key
        private static ConcurrentDictionary<int, ModuleLookupDto> _moduleLookupByIDKey;
        private static ConcurrentDictionary<string, PPRAccessCodeLookupDto> _pprAccessCodeLookup;
        private static ConcurrentDictionary<string, FilingStatusLookupDto> _filingStatusLookup;

        public static void Initialize(IDataLayer dataLayer)
        {
            var dataLookupService = dataLayer.GetCoreServices().GetLookupService();

            #region Get Module Lookup
            var getModules = dataLookupService.GetAllModuleLookup();

            // ToDictionary throws ArgumentException if two modules share a ModuleChar or one has a
            // null ModuleChar, which stops Initialize at this point.
            _moduleLookup = new ConcurrentDictionary<string, ModuleLookupDto>(getModules.ToDictionary(m => m.ModuleChar, m => m));
            // Indexes the same module DTO instances by ModuleID, so a row fetched by char or by ID
            // is the same object.
            _moduleLookupByIDKey = new ConcurrentDictionary<int, ModuleLookupDto>(getModules.ToDictionary(m => m.ModuleID, m => m));

            #endregion

            #region Get Access Code Lookup
            var getPPRAccessCodes = dataLookupService.GetAllPPRAccessCodeLookup();

            // Keyed by AccessCodeState, so duplicate states make Initialize throw here.
            _pprAccessCodeLookup = new ConcurrentDictionary<string, PPRAccessCodeLookupDto>(getPPRAccessCodes.ToDictionary(x => x.AccessCodeState, x => x));
            #endregion

            #region Get Filing Status Lookup
            var getFilingStatuses = dataLookupService.GetAllFilingStatusLookup();

            _filingStatusLookup = new ConcurrentDictionary<string, FilingStatusLookupDto>(getFilingStatuses.ToDictionary(f => f.FilingStatus, f => f));
            #endregion
        }

        public static ModuleLookupDto GetModuleLookupDtoByModuleChar(string moduleChar)
        {
            if (_moduleLookup == null)
                throw new Exception("ModuleLookup not initialized.");

            // A null moduleChar throws ArgumentNullException, and one absent from the loaded rows
            // throws KeyNotFoundException.
            return _moduleLookup[moduleChar];
        }

        public static ModuleLookupDto GetModuleLookupDtoByModuleID(int moduleID)
        {
            if (_moduleLookup == null)
                throw new Exception("ModuleLookup not initialized.");

            return _moduleLookupByIDKey[moduleID];
        }

        public static PPRAccessCodeLookupDto GetPPRAccessCodeLookupDtoByState(string state)
        {
            if (_pprAccessCodeLookup == null)
                throw new Exception("PPRAcceddCodeLookup not initialized.");

            return _pprAccessCodeLookup[state];
        }

        public static FilingStatusLookupDto GetFilingStatusLookupDtoByFilingStatus(string filingStatus)
        {
            if (_filingStatusLookup == null)
                throw new Exception("FilingStatusLookup not initialized.");

            return _filingStatusLookup[filingStatus];
        }
    }
}
