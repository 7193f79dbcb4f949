/*
 * Registers this assembly's classes with the Ninject kernel when the module loads. A convention
 * pass first binds classes to their default interfaces, then the listed services are rebound as
 * singletons so each resolves to one shared instance per kernel. The rebinding must follow the
 * convention pass, since it replaces those earlier bindings.
 */
#region NameSpaces

using Ninject.Modules;
using Ninject.Extensions.Conventions;
using AlneBex.Client.Transport;
using AlroLor.Module.Exchange_Web_Service;

#endregion

namespace AlroLor.Module
{
    public class EVSATIXModule : NinjectModule
    {
        #region Abstract Methods/Functions

        public override void Load()
        {
            // Binds each class to the interface named after it (Foo to IFoo) in Ninject's default
            // transient scope.
            this.Kernel.Bind(x => x.FromThisAssembly().SelectAllClasses().BindDefaultInterface());

            // Rebind removes any binding for this interface made above before adding its own, so
            // resolution stays unambiguous and returns one shared instance.
            Rebind<ITransportListener>().To<TransportListener>().InSingletonScope();

            Rebind<IExchangeServiceManagement>().To<ExchangeServiceManagement>().InSingletonScope();

            Rebind<AlroLor.Module.Jobs.IExchangeJobScheduler>().To<AlroLor.Module.Jobs.ExchangeJobScheduler>().InSingletonScope();

            Rebind<AlroLor.Module.Services.IEmployeeService>().To<AlroLor.Module.Services.EmployeeService>().InSingletonScope();
            Rebind<AlroLor.Module.Services.IContactService>().To<AlroLor.Module.Services.ContactService>().InSingletonScope();
            Rebind<AlroLor.Module.Services.IAlternateService>().To<AlroLor.Module.Services.AlternateService>().InSingletonScope();
            Rebind<AlroLor.Module.Services.IDependentService>().To<AlroLor.Module.Services.DependentService>().InSingletonScope();


            Rebind<AlroLor.Module.Services.IAppointmentService>().To<AlroLor.Module.Services.AppointmentService>().InSingletonScope();
            Rebind<AlroLor.Module.Services.IEWSService>().To<AlroLor.Module.Services.EWSService>().InSingletonScope();
            Rebind<IDateHelper>().To<DateHelper>().InSingletonScope();

            Rebind<IRecurrenceEngine>().To<RecurrenceEngine>().InSingletonScope();
            Rebind<AlroLor.Module.Services.IDocumentService>().To<AlroLor.Module.Services.DocumentService>().InSingletonScope();

            Rebind<AlroLor.Module.Services.ITaskService>().To<AlroLor.Module.Services.TaskService>().InSingletonScope();
        }
        #endregion
    }
}
