/*
 * Hooks report automation into the host's module lifecycle. Initialize creates a program object
 * and starts all scheduled jobs through the injected scheduler, and Uninitialize stops them and
 * then releases every reference. Because the scheduler comes in through the constructor, both
 * calls reach the same instance the container supplies.
 */
using CustomReportsAutomation.Module.Jobs;
using Common.Logging;
using AlneBex.Client.Initialization;
using AlneBex.Client.Transport;

namespace CustomReportsAutomation.Module
{
    public class ReportAutomationStartUpModule : IXTEVEXModuleInitializer
    {
        private ILog _logger;

        private IReportAutomationJobScheduler _reportAutomationJobScheduler;

        private ReportAutomationProgram _reportAutomationProgram;

        public ReportAutomationStartUpModule(ILoggerFactoryAdapter loggerFactory, IReportAutomationJobScheduler reportAutomationJobScheduler)
        {
            _logger = loggerFactory.GetLogger(this.GetType());
            _reportAutomationJobScheduler = reportAutomationJobScheduler;
        }

        /// <summary>
        /// Must run before Uninitialize, which dereferences the program object created here.
        /// </summary>
        public override void Initialize()
        {
            _logger.Debug("[Report Automation] ***************************************Starting Report Automation.***************************************");
            _reportAutomationProgram = new ReportAutomationProgram();
            _reportAutomationProgram.Start(_reportAutomationJobScheduler);
            _logger.Trace("[Report Automation] Report Automation has started.");
        }

        /// <summary>
        /// Stops the jobs before any reference is released, and clears the logger last so the final
        /// message can still be written.
        /// </summary>
        public override void Uninitialize()
        {
            _logger.Trace("[Report Automation] Stopping Report Automation.");
            _reportAutomationProgram.Stop(_reportAutomationJobScheduler);
            _reportAutomationProgram = null;
            _reportAutomationJobScheduler = null;
            _logger.Debug("[Report Automation] Report Automation has stopped.");
            _logger = null;
        }
    }
}
