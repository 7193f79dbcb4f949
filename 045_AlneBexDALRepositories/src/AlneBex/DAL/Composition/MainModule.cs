/*
 * Wires the data layer into a Ninject kernel. Load first overrides the global SQL connection
 * string from registry settings, then registers factory bindings for the data context and each
 * manager, and finally binds the classes in this assembly to their default interfaces. The
 * override runs during Load, before any binding is resolved.
 */
using System;
using System.Linq;
using LinqLayer;
using LinqLayer.Models;
using Ninject;
using Ninject.Activation;
using Ninject.Extensions.Conventions;
using Ninject.Modules;
using ServiceRegistryHelper;


namespace AlneBex.DAL.Composition
{
    public class MainModule : NinjectModule
    {
        public override void Load()
        {

            // Sorts the company registry folders and takes the first; First throws
            // InvalidOperationException when there are none, so Load stops before anything is
            // bound.
            Utility.ForceOverrideSQLConnectionString(
                RegistryHelper.SqlConnectionStringFromConfig(
                    RegistryHelper.CreateSQLConfigFromRegistry(
                        RegistryHelper.CompanyRegistryFolders().OrderBy(x => x).First(), true)).ToString());

            // With no scope set, each resolution builds a new data context from the current
            // connection string.
            Kernel.Bind<PelriNorDataContext>().ToMethod(ctx => new PelriNorDataContext(Utility.GetSQLConnectionString(120)));
            // Lets consumers create contexts on demand; each call of the delegate asks the kernel
            // again and gets a new instance.
            Kernel.Bind<Func<PelriNorDataContext>>().ToMethod(ctx => () => ctx.Kernel.Get<PelriNorDataContext>());

            Kernel.Bind<WorkCodeManager>().ToMethod(ctx => new WorkCodeManager(Load_Type.Parameters));
            Kernel.Bind<CallsManager>().ToMethod(ctx => new CallsManager(Load_Type.Parameters));
            Kernel.Bind<ContactManager>().ToMethod(ctx => new ContactManager());
            Kernel.Bind<ContactTitleManager>().ToMethod(ctx => new ContactTitleManager(Load_Type.Parameters));
            Kernel.Bind<ContactTypeManager>().ToMethod(ctx => new ContactTypeManager(Load_Type.Parameters));
            Kernel.Bind<EmployeeManager>().ToMethod(ctx => new EmployeeManager(Load_Type.Parameters));
            Kernel.Bind<NoteManager>().ToMethod(ctx => new NoteManager(Load_Type.Parameters));
            Kernel.Bind<ProjectAssignmentManager>().ToMethod(ctx => new ProjectAssignmentManager(Load_Type.Parameters));
            Kernel.Bind<ProjectManager>().ToMethod(ctx => new ProjectManager(Load_Type.Parameters));
            Kernel.Bind<ActivityManager>().ToMethod(ctx => new ActivityManager(Load_Type.Parameters));
            Kernel.Bind<ScheduleManager>().ToMethod(ctx => new ScheduleManager(Load_Type.Parameters));
            Kernel.Bind<TimeCardManager>().ToMethod(ctx => new TimeCardManager(Load_Type.Parameters));
            Kernel.Bind<ToDoManager>().ToMethod(ctx => new ToDoManager());
            Kernel.Bind<PaymentManager>().ToMethod(ctx => new PaymentManager(Load_Type.Parameters));
            Kernel.Bind<PaymentInvoiceManager>().ToMethod(ctx => new PaymentInvoiceManager(Load_Type.Parameters));
            Kernel.Bind<InvoiceManager>().ToMethod(ctx => new InvoiceManager(-1));

            Kernel.Bind(x =>
            {
                // Convention binding maps each class to interfaces matching its name, such as a
                // class Foo to IFoo.
                x.FromThisAssembly().SelectAllClasses().BindDefaultInterfaces();
            });
        }
    }
}
