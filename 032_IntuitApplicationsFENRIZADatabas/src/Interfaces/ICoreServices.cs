/*
 * Bundles the core-database services behind the one object that IDataLayer.GetCoreServices
 * returns, with one getter per service.
 */
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces
{
    /// <summary>
    /// Service interface for Core database operations
    /// </summary>
    public interface ICoreServices
    {
        #region Interface services

        ILookupService GetLookupService();

        IPersonService GetPersonService();

        /// <summary>
        /// The only getter that takes an argument, so the service it returns may depend on the
        /// module ID. Individual and partnership returns also have their own dedicated getters
        /// below.
        /// </summary>
        ITaxReturnService GetTaxReturnService(int moduleID);

        IAppExpDataService GetAppExpDataService();

        IPPRAccessCodeService GetPPRAccessCodeService();

        IFormApplStatusService GetFormApplStatusService();

        ITaxDataService GetTaxDataService();

        IContactService GetContactService();

        IReturnStatusTransactionService GetReturnStatusTransactionService();

        ITaxLawService GetTaxLawService();
        
        IStatusService GetStatusService();

        ISubClientService GetSubClientService();

        IINDTaxReturnService GetINDTaxReturnService();

        IPARTaxReturnService GetPARTaxReturnService();

        IOrganisationService GetOrganisationService();

        #endregion
    }
}
