/*
 * Routes incoming transport messages by label. A toggle message starts or stops the scheduled
 * automation job for one custom report, and a generate-now message asks the scheduler for a
 * one-off run. A matching message is passed to a background task and reported as handled straight
 * away, so the sender is not held up while the job work runs. Any other label returns false, which
 * marks the message as not handled here.
 */
using Common.Logging;
using CustomReportsAutomation.Module.Jobs;
using AlneBex.Client.Transport;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.Report_Automation.ToService;
using System.Threading.Tasks;

namespace CustomReportsAutomation.Module.Transport
{
    public class ReportAutomationTransportMessageHandler : ITransportMessageHandler
    {
        private readonly ILog _logger;

        private readonly IReportAutomationJobScheduler _reportAutomationJobScheduler;

        public ReportAutomationTransportMessageHandler(ILoggerFactoryAdapter loggerFactory, IReportAutomationJobScheduler reportAutomationJobScheduler)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _reportAutomationJobScheduler = reportAutomationJobScheduler;
        }

        /// <summary>
        /// Labels are compared exactly and case-sensitively. If a message's type does not match its
        /// label, the as cast yields null, and the resulting exception is raised inside the task
        /// after true has already been returned.
        /// </summary>
        public bool Handle(TransportMessage message, ITransportQueue transportQueue)
        {
            _logger.Trace("[Report Automation Transport Handler] Message Received. Checking if message is for the report automation module.");

            if (message.MessageLabel == "ToggleReportAutomationMessage")
            {
                _logger.Trace("[Report Automation Transport Handler] Message is to toggle the state of the desired custom report.");

                //Start a new task for this because we need to adhere to the concept of message contracts. Sometimes the caller will send a fire and forget, thus avoiding the timeout exception.
                Task.Run(() =>
                {
                    HandleToggleReportAutomationcMessage(message as TransportMessage<ToggleReportAutomationMessage>);
                });

                // True reports the message as consumed, even though the toggle has not run yet.
                return true;
            }

            if(message.MessageLabel == "GenerateReportNowMessage")
            {
                _logger.Trace("[Report Automation Transport Handler] Message is to generate and email the desired custom report now.");

                //Start a new task for this because we need to adhere to the concept of message contracts. Sometimes the caller will send a fire and forget, thus avoiding the timeout exception.
                Task.Run(() =>
                {
                    HandleGeneratReportNowMessage(message as TransportMessage<GenerateReportNowMessage>);
                });

                return true;
            }

            _logger.Trace("[Report Automation Transport Handler] Message not for report automation.");
            return false;
        }

        /// <summary>
        /// Only a value equal to true starts a job; any other value takes the stop branch.
        /// </summary>
        public void HandleToggleReportAutomationcMessage(TransportMessage<ToggleReportAutomationMessage> toggleReportAutomationMessage)
        {
            int customReportID = toggleReportAutomationMessage.Message.CustomReportID;

            if (toggleReportAutomationMessage.Message.CustomReportAutomationEnabled == true)
            {
                _logger.Trace(string.Format("[Report Automation Transport Handler] Creating new report automation job for custom report with ID = {0}.", customReportID));
                _reportAutomationJobScheduler.StartNewReportAutomationJob(customReportID);
            }
            else
            {
                _logger.Trace(string.Format("[Report Automation Transport Handler] Stopping report automation job for custom report with ID = {0}..", customReportID));
                _reportAutomationJobScheduler.StopReportAutomationJob(customReportID);
            }
        }

        /// <summary>
        /// Asks the scheduler to run the given report immediately; the report's automation on/off
        /// state is not checked here.
        /// </summary>
        public void HandleGeneratReportNowMessage(TransportMessage<GenerateReportNowMessage> generateReportNowMessage)
        {
            int customReportID = generateReportNowMessage.Message.CustomReportID;
            _logger.Trace(string.Format("[Report Automation Transport Handler] Starting generate now report job for custom report with ID = {0}.", customReportID));
            _reportAutomationJobScheduler.StartGenerateReportNowJob(customReportID);
        }
    }
}
