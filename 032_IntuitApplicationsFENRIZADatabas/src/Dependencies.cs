/*
 * Wires up the database service layer by pairing each service interface with the concrete class
 * that DependencyInjector should supply for it. Register holds no state of its own. It makes a
 * fixed series of Register calls grouped by area: infrastructure, appointment services, core
 * services and return-level services. Code that later asks the injector for any of these
 * interfaces then gets the matching implementation.
 */
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Providers;
using Intuit.Applications.FENRIZA.DatabaseService.Providers.AppointmentDB;
using Intuit.Applications.FENRIZA.DatabaseService.Providers.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public class Dependencies
    {
        /// <summary>
        /// Static, so it can run before any service instance exists. It has to finish before
        /// anything asks DependencyInjector for the interfaces listed here.
        /// </summary>
        public static void Register()
        {
            // Data-layer infrastructure comes first: a factory for database contexts and a manager
            // for SQLite command parameters, both taken from the SqliteEntities namespaces.
            DependencyInjector.Register<IDbContextFactory, DbContextFactory>();
            DependencyInjector.Register<ISQLiteParameterManager, SQLiteParameterManager>();

            DependencyInjector.Register<IToDoService, TodoService>();
            DependencyInjector.Register<IAppointmentService, AppointmentService>();
            DependencyInjector.Register<IRecurringDetailService, RecurringDetailService>();

            DependencyInjector.Register<IAppointmentManagerServices, AppointmentManagerServices>();

            DependencyInjector.Register<IPersonService, PersonService>();
            DependencyInjector.Register<IPPRAccessCodeService, PPRAccessCodeService>();
            DependencyInjector.Register<IFormApplStatusService, FormApplStatusService>();
            DependencyInjector.Register<ITaxDataService, TaxDataService>();
            DependencyInjector.Register<ILookupService, LookupService>();
            DependencyInjector.Register<IAppExpDataService, AppExpDataService>();
            DependencyInjector.Register<IContactService, ContactService>();
            DependencyInjector.Register<ITaxLawService, TaxLawService>();
            DependencyInjector.Register<IStatusService, StatusService>();
            DependencyInjector.Register<ISubClientService, SubClientService>();

            // ICoreServices is registered next to the per-entity core services above. The
            // remaining lines cover return status transactions, the IND and PAR tax return
            // services, and organisations.
            DependencyInjector.Register<ICoreServices, CoreServices>();
            DependencyInjector.Register<IReturnStatusTransactionService, ReturnStatusTransactionService>();
            DependencyInjector.Register<IINDTaxReturnService, INDTaxReturnService>();
            DependencyInjector.Register<IPARTaxReturnService, PARTaxReturnService>();
            DependencyInjector.Register<IOrganisationService, OrganisationService>();
        }
    }
}
