#region NameSpaces

using Common.Logging;
using AlneBex.Client.Initialization;
using AlroLor.Module.Jobs;

#endregion

namespace AlroLor.Module
{
    /// <summary>
    /// This class is used to initialize the module.
    /// </summary>
    public class EVSATIXStartUpModule : IXTEVEXModuleInitializer
    {
        #region Fields

        private ILog _logger = null;
        private IExchangeJobScheduler _exchangeJobScheduler = null;
        private EVSATIXProgram _evsatixProgram = null;
        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="EVSATIXStartUpModule"/> class.
        /// </summary>
        /// <param name="loggerFactory">The logger factory.</param>
        /// <param name="exchangeJobScheduler">The exchangeJobScheduler.</param>
        public EVSATIXStartUpModule(ILoggerFactoryAdapter loggerFactory,
                                         IExchangeJobScheduler exchangeJobScheduler) : base()
        {
        
            _logger = loggerFactory.GetLogger(this.GetType());
            _exchangeJobScheduler = exchangeJobScheduler;
        }

        #endregion

        #region Methodss/Functions

        /// <summary>
        /// Method gets called when module is initialized.
        /// </summary>
        public override void Initialize()
        {
            // Logged before starting the jobs, so a failure in StartAllJobs appears after this
            // marker.
            _logger.Debug("[EVSATIX] ***************************************Starting EVSATIX.***************************************");
            _evsatixProgram = new EVSATIXProgram();
            _evsatixProgram.Start(_exchangeJobScheduler);
            _logger.Trace("[EVSATIX] EVSATIX Started.");
        }
        /// <summary>
        /// Method gets called when module is uninitialized.
        /// </summary>
        public override void Uninitialize()
        {
            _logger.Trace("[EVSATIX] Stopping EVSATIX.");
            // Stop assumes Initialize ran first; otherwise _evsatixProgram is still null here.
            _evsatixProgram.Stop(_exchangeJobScheduler);
            _evsatixProgram = null;
            // Dropping the references after stopping lets a second Uninitialize fail fast with a
            // null reference instead of stopping the jobs twice.
            _exchangeJobScheduler = null;
            _logger.Debug("[EVSATIX] ***************************************EVSATIX Stopped.***************************************");
            // Cleared last because the stop message above still needs it; any logging after this
            // point would fail.
            _logger = null;
        }

        #endregion
    }
}
