using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using System;

namespace AlroLor.Module
{
    /// <summary>
    /// This class allows us to catch all traces from instances when we are connected to Exchange using the EWS API
    /// </summary>
    public class EWSTraceListener : IEWSTraceListener, ITraceListener
    {
        #region Field Declarations(Private)

        /// <summary>
        /// Named after the concrete type, so trace output can be filtered under this class name.
        /// </summary>
        private ILog _logger;

        #endregion

        #region Constructor

        public EWSTraceListener(ILoggerFactoryAdapter loggerFactory)
        {
            _logger = loggerFactory.GetLogger(this.GetType());
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Every EWS trace is written at Info level, with the type and message on separate lines.
        /// </summary>
        public void Trace(string traceType, string traceMessage)
        {
            string msg = string.Format("{0}Trace type: {1}{0}Trace message: {0}{2}", Environment.NewLine, traceType, traceMessage);
            _logger.Info(msg);
        }

        /// <summary>
        /// Turns on every trace flag, so all request and response traffic for this service goes to
        /// the log.
        /// </summary>
        public void SetTracer(ExchangeService service)
        {
            service.TraceListener   = this;
            service.TraceEnabled    = true;
            service.TraceFlags      = TraceFlags.All;
        }

        #endregion
    }
}
