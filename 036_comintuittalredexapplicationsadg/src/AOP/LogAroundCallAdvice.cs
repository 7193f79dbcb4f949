using System;
using System.Linq;
using AopAlliance.Intercept;
using Common.Logging;
using com.intuit.talredex.applications.adg.ADGCore.Implementation;
using System.Reflection;

namespace com.intuit.talredex.applications.adg.ADGCore.AOP
{
    /// <summary>
    /// Logging advice that logs arug and return values
    /// </summary>    
    public class LogAroundCallAdvice : IMethodInterceptor
    {

        #region public members
        /// <summary>
        /// Gets or sets the log.
        /// </summary>
        /// <value>The log.</value>
        public ILog Log
        {
            get { return _Log; }
            set { _Log = value; }

        }

        /// <summary>
        /// Gets or sets a value indicating whether [enabled].
        /// </summary>
        /// <value><c>true</c> if [enabled]; otherwise, <c>false</c>.</value>
        public bool Enabled { get; set; }

        #endregion top

        #region  private members
        /// <summary>
        /// Default logger; the Log property can replace it.
        /// </summary>
        private ILog _Log = LogManager.GetLogger("ADGLogger");
        #endregion

        /// <summary>
        /// Implement this method to perform extra treatments before and
        /// after the invocation. Polite implementations would certainly
        /// like to invoke IMethodInvocation.Proceed().
        /// </summary>
        /// <param name="invocation">The method invocation that is being intercepted.</param>
        /// <returns>
        /// The result of the call to the IMethodInvocation.Proceed() method.
        /// </returns>
        /// <exception cref="System.Exception"></exception>
        public object  Invoke(IMethodInvocation invocation)
        {

            // When disabled, arguments and result are never formatted, so there is no ToString
            // cost.
            if (!this.Enabled)   // if logging is not enabled, just return
                return invocation.Proceed();

            //format the arguments
            string Args = String.Empty;
            if (invocation.Arguments != null && invocation.Arguments.Length > 0)
            {
                // Arguments are rendered with ToString, password parameters masked, and joined with single spaces.
                ParameterInfo[] parms = invocation.Method.GetParameters();
                Args = String.Join(" ", invocation.Arguments.Select((a, i) =>
                    i < parms.Length && parms[i].Name != null && parms[i].Name.IndexOf("password", StringComparison.OrdinalIgnoreCase) >= 0
                        ? "****"
                        : (a == null ? String.Empty : a.ToString())));
            }

            string logMsg = String.Format("Begin method call {0} with the following arguments: {1}", invocation.Method.Name, Args);            
            // GetCurrentMethod names Invoke here, so the intercepted method appears only in the
            // message text.
            Log.Debug(Utilities.LogMessageFormat(GetType(), MethodBase.GetCurrentMethod().Name, logMsg));

            // If Proceed throws, the exception propagates and no completion line is logged.
            object result = invocation.Proceed();

            //format the result
            logMsg = String.Format("Completed method call {0} with the result: {1}", invocation.Method.Name, result == null ? "null" : result.ToString());            
            //log to the logger
            Log.Debug(Utilities.LogMessageFormat(GetType(), MethodBase.GetCurrentMethod().Name, logMsg));

            return result;
        }
    }
}
