/*
 * Bundles fourteen core data services passed to the constructor and hands each back through a
 * getter, so callers depend on one object instead of many. Most getters return their field
 * unchanged. The tax-return lookup is the one place with logic: it turns a module id into the
 * individual or partnership return service and throws for every other module. No service is built,
 * cached or validated here, so a null constructor argument comes back later as null.
 */
using System;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers
{
    public class CoreServices : ICoreServices
    {

        #region Class Variables
        private IPersonService _personService;
        private ILookupService _lookupService;
        private IAppExpDataService _appExpDataService;
        private IPPRAccessCodeService _pprAccessCodeService;
        private IContactService _contactService;
        private IReturnStatusTransactionService _returnStatusTransactionService;
        private IFormApplStatusService _formApplStatusService;
        private ITaxDataService _taxDataService;
        private ITaxLawService _taxLawService;
        private IStatusService _statusService;

        /// <summary>
        /// Backs GetSubClientService; this field and its constructor parameter are named
        /// differently from the interface they hold.
        /// </summary>
        private ISubClientService _dependentService;
        private IINDTaxReturnService _indTaxReturnService;
        private IPARTaxReturnService _parTaxReturnService;
        private IOrganisationService _organisationService;


        #endregion class variables

        /// <summary>
        /// The parameter order differs from the field order, so callers must pass arguments to
        /// match this signature; each argument is stored as is.
        /// </summary>
        public CoreServices(ILookupService lookupService,
                                 IPersonService personService,
                                 IAppExpDataService appExpDataService,
                                 IPPRAccessCodeService pprAccessCodeService,
                                 IContactService contactService,
                                 IReturnStatusTransactionService returnStatusTransactionService,
                                 IFormApplStatusService formApplStatusService,
                                 ITaxDataService taxDataService,
                                 ITaxLawService taxLawService,
                                 IStatusService statusService,

                                 ISubClientService dependentService,
                                 IINDTaxReturnService indTaxReturnService,
                                 IPARTaxReturnService parTaxReturnService,
                                 IOrganisationService organisationService
                                 )
        {
            _lookupService = lookupService;
            _personService = personService;
            _appExpDataService = appExpDataService;
            _pprAccessCodeService = pprAccessCodeService;
            _formApplStatusService = formApplStatusService;
            _taxDataService = taxDataService;
            _contactService = contactService;
            _returnStatusTransactionService = returnStatusTransactionService;
            _taxLawService = taxLawService;
            _statusService = statusService;
            _dependentService = dependentService;
            _indTaxReturnService = indTaxReturnService;
            _parTaxReturnService = parTaxReturnService;
            _organisationService = organisationService;
        }

        public IPersonService GetPersonService()
        {
            return _personService;
        }

        /// <summary>
        /// Casts a module id to the enum and returns the matching shared-interface service: the
        /// individual service for ModuleType.Individual and the partnership service for
        /// ModuleType.Partnership. Corporate, fiduciary, exempt-organisation, estate, gift and
        /// benefit-plan ids all land on the throwing default, as does any number with no enum
        /// member.
        /// </summary>
        public ITaxReturnService GetTaxReturnService(int moduleID)
        {
            // The cast succeeds for any int, so an id outside the enum is not rejected here; it
            // falls through to the default branch.
            switch ((ModuleType)moduleID)
            {
                case ModuleType.Individual:
                    return _indTaxReturnService;
                case ModuleType.Partnership:
                    return _parTaxReturnService;
                case ModuleType.Corporate:
                case ModuleType.Fiduciary:
                case ModuleType.ExemptOrg:
                case ModuleType.Estate:
                case ModuleType.Gift:
                case ModuleType.BenefitPlan:
                // The listed members share this branch with unknown ids and raise the same generic
                // Exception, so callers cannot tell an unsupported module from an invalid id by
                // exception type.
                default:
                    throw new Exception("Error getting TaxReturnService");
            }
        }

        /// <summary>
        /// Returns the same instance that GetTaxReturnService gives for an individual module id,
        /// but typed to the individual-specific interface.
        /// </summary>
        public IINDTaxReturnService GetINDTaxReturnService()
        {
            return _indTaxReturnService;
        }

        public IPARTaxReturnService GetPARTaxReturnService()
        {
            return _parTaxReturnService;
        }

        public IOrganisationService GetOrganisationService()
        {
            return _organisationService;
        }

        public ILookupService GetLookupService()
        {
            return _lookupService;
        }

        public IAppExpDataService GetAppExpDataService()
        {
            return _appExpDataService;
        }

        public IPPRAccessCodeService GetPPRAccessCodeService()
        {
            return _pprAccessCodeService;
        }

        public IFormApplStatusService GetFormApplStatusService()
        {
            return _formApplStatusService;
        }

        public ITaxDataService GetTaxDataService()
        {
            return _taxDataService;
        }

        public IContactService GetContactService()
        {
            return _contactService;
        }

        public IReturnStatusTransactionService GetReturnStatusTransactionService()
        {
            return _returnStatusTransactionService;
        }

        public ITaxLawService GetTaxLawService()
        {
            return _taxLawService;
        }

        public IStatusService GetStatusService()
        {
            return _statusService;
        }

        /// <summary>
        /// Returns the service stored from the dependentService constructor argument.
        /// </summary>
        public ISubClientService GetSubClientService()
        {
            return _dependentService;
        }
    }
}
