/*
 * Registers this assembly's classes with Ninject by convention, then replaces four of those
 * bindings so that the transport listener, job scheduler, report service and email service each
 * resolve to one shared instance.
 */
using CustomReportsAutomation.Module.Jobs;
using CustomReportsAutomation.Module.Services;
using Ninject.Extensions.Conventions;
using Ninject.Modules;
using AlneBex.Client.Transport;

namespace CustomReportsAutomation.Module
{
    public class ReportAutomationModule : NinjectModule
    {
        public override void Load()
        {
            this.Kernel.Bind(x =>
            {
                x.FromThisAssembly()
                        .SelectAllClasses()
                        .BindDefaultInterface();
            });

            // Rebind replaces any existing binding, so these lines must come after the convention
            // scan to take effect.
            Rebind<ITransportListener>().To<TransportListener>().InSingletonScope();
            Rebind<IReportAutomationJobScheduler>().To<ReportAutomationJobScheduler>().InSingletonScope();
            Rebind<ICustomReportsService>().To<CustomReportsService>().InSingletonScope();
            Rebind<IEmailService>().To<EmailService>().InSingletonScope();
        }
    }
}
