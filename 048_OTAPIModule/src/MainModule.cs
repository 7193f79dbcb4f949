/*
 * Configures the Ninject kernel for the module. It first binds every class in the assembly to its
 * default interface by convention, then replaces a fixed set of those bindings with singleton
 * ones. The convention pass must run before the Rebind calls, because Rebind drops whatever
 * binding the service already has. A plain Bind there would leave two bindings for one interface
 * and make resolving it ambiguous.
 */
using System.Reflection;
using Ninject.Extensions.Conventions;
using Nancy;
using Nancy.Bootstrapper;
using OTAPI.Module.Services.WorkCode;
using OTAPI.Module.Services.TimeCard;
using OTAPI.Module.Services.Activity;
using OTAPI.Module.Services.Appointment;
using OTAPI.Module.Services.Call;
using OTAPI.Module.Services.Contact;
using OTAPI.Module.Services.Contacts;
using OTAPI.Module.Services.DbContext;
using OTAPI.Module.Services.Alternate;
using OTAPI.Module.Services.Dependent;
using OTAPI.Module.Services.Employee;
using OTAPI.Module.Services.Note;
using OTAPI.Module.Services.Project;
using OTAPI.Module.Services.ToDo;
using OTAPI.Module.Services.Type;
using Ninject;
using Ninject.Modules;
using OTAPI.Module.Pipeline;
using OTAPI.Module.Services.Settings;
using Ninject.Syntax;


namespace OTAPI.Module
{
    ///<summary>
    /// Сontains configuration of our ioc container. NOTE: seems this is useless at those cases when
    /// we create nancy context by ourself.
    ///</summary>
    ///
    public class MainModule : NinjectModule
    {
        ///<summary>
        /// Load container configuration
        ///</summary>
        public override void Load()
        {
            // Convention binding gives each class found here a transient binding to its matching
            // interface, so types not rebound below get a new instance each time they are
            // resolved.
            this.Kernel.Bind(x =>
            {
                x.FromThisAssembly()
                 .SelectAllClasses().BindDefaultInterface();

            });

            // Nancy's startup hook is replaced with one shared instance.
            this.Rebind<IApplicationStartup>().To<ApplicationRequestStartupHook>().InSingletonScope();

            //dependencies
            this.Rebind<IContactService>().To<ContactService>().InSingletonScope();
            // Each service below is created once per kernel and shared across requests. The
            // services shown hold repository factories rather than repositories, so each method
            // call still creates and disposes its own repository.
            this.Rebind<IAlternateService>().To<AlternateService>().InSingletonScope();
            this.Rebind<IDependentService>().To<DependentService>().InSingletonScope();
            this.Rebind<IEmployeeService>().To<EmployeeService>().InSingletonScope();
            this.Rebind<IAppointmentService>().To<AppointmentService>().InSingletonScope();
            this.Rebind<IWorkCodeService>().To<WorkCodeService>().InSingletonScope();
            this.Rebind<ITimeCardService>().To<TimeCardsService>().InSingletonScope();
            this.Rebind<IDeltaService>().To<DeltaService>().InSingletonScope();

            this.Rebind<IActivityService>().To<ActivityService>().InSingletonScope();
            this.Rebind<ICallService>().To<CallService>().InSingletonScope();
            this.Rebind<INoteService>().To<NoteService>().InSingletonScope();
            this.Rebind<IProjectService>().To<ProjectService>().InSingletonScope();
            this.Rebind<IToDoService>().To<ToDoService>().InSingletonScope();
            this.Rebind<ITypeService>().To<TypeService>().InSingletonScope();

            this.Rebind<ISettingsService>().To<SettingsService>().InSingletonScope();

            this.Rebind<IDbContextService>().To<DbContextService>().InSingletonScope();

            
        }
    }
}
