/*
 * Logs a failed gateway call and then turns its exception into an ADG exception. HandleException
 * always logs first through LogException, which writes the exception type, method and message,
 * then the arguments with password parameters masked, and then the stack trace when LogCallStack
 * is set. After that it always throws. Subclasses of ADGException propagate unchanged, Spring
 * ObjectsException subclasses become ADGGatewayConfigurationException, exact WebExceptions become
 * ADGCommunicationException, and anything else is wrapped in a plain ADGException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Reflection;
using Common.Logging;
using com.intuit.talredex.applications.adg.ADGCore.Exceptions;
using com.intuit.talredex.applications.adg.ADGCore.Interface;
using Spring.Objects;

namespace com.intuit.talredex.applications.adg.ADGCore.Implementation
{
    public class ExceptionHandlingPolicy : IExceptionHandlingPolicy
    {
        /// <summary>
        /// Defaults to the Common.Logging logger named "ADGLogger"; the Log property lets a
        /// container replace it.
        /// </summary>
        private ILog _Log = LogManager.GetLogger("ADGLogger");
        public ILog Log
        {
            get
            {
                return _Log;
            }
            set
            {
                _Log = value;
            }
        }

        // configurable properties
        public bool LogCallStack { get; set; }


        public void LogException(MethodInfo method, object[] args, object target, Exception exception)
        {
            string logMessage = string.Format("Exception of type {0} in method {1}: {2}"
                , exception.GetType()
                , method.Name
                , exception.Message);

            // GetCurrentMethod names LogException itself as the origin of the line, not the
            // failing gateway method, which is already in logMessage.
            Log.Error(Utilities.LogMessageFormat(GetType(), MethodBase.GetCurrentMethod().Name, logMessage));

            string argsString = string.Empty;

            // Null or empty arguments still produce an "Arguments: " line with nothing after it.
            if (args != null && args.Length > 0)
            {
               argsString =  string.Join<object>(" ", MaskSecretArguments(method, args));
            }
            logMessage = string.Format("Arguments: {0}", argsString);

            Log.Error(Utilities.LogMessageFormat(GetType(), MethodBase.GetCurrentMethod().Name, logMessage));

            if (LogCallStack)
            {
                logMessage = string.Format("Call stack: {0}", exception.StackTrace);

                Log.Error(Utilities.LogMessageFormat(GetType(), MethodBase.GetCurrentMethod().Name, logMessage));
            }
        }

        // keep passwords out of the log
        private static IEnumerable<object> MaskSecretArguments(MethodInfo method, object[] args)
        {
            // With no MethodInfo there are no parameter names, so nothing is masked.
            ParameterInfo[] parameters = method != null ? method.GetParameters() : new ParameterInfo[0];

            for (int i = 0; i < args.Length; i++)
            {
                // Matches any parameter name containing "password" in any case. For example, with
                // parameters (user, newPassword) and args ["bob", "x"], the log reads "bob ****".
                // Extra args beyond the parameter count are never masked.
                bool isSecret = i < parameters.Length && parameters[i].Name != null
                    && parameters[i].Name.IndexOf("password", StringComparison.OrdinalIgnoreCase) >= 0;

                yield return isSecret ? "****" : args[i];
            }
        }

        public void LogException(Exception exception)
        {
            Log.Error(Utilities.LogMessageFormat(GetType(), MethodBase.GetCurrentMethod().Name, exception.Message));

        }

        public void HandleException(MethodInfo method, object[] args, object target, Exception exception)
        {
            //Process/log exceptions and then decide what to do - eg. throw, return default, etc. 

            LogException(method, args, target, exception);

            Type exceptionType = exception.GetType();
           
            // only wrap non-wrapped exceptions

            if (!exceptionType.IsSubclassOf(typeof(ADGException)))
            {
                // IsSubclassOf excludes ObjectsException itself; only derived types take this
                // branch.
                if (exceptionType.IsSubclassOf(typeof(ObjectsException)))
                {
                    
                        throw new ADGGatewayConfigurationException("Spring.NET Exception", exception);
                   
                }
                else if (exceptionType == typeof(WebException))
                {
                    
                        // The type must equal WebException exactly; subclasses of it fall through
                        // to the plain ADGException branch.
                        throw new ADGCommunicationException(exception.Message, (WebException)exception);
                   
                }
                else
                {
                    
                        throw new ADGException("ADG Exception", exception);
                   
                }
            }

            // Reached only for ADGException subclasses, which already carry an ADG type.
            throw exception;
            
            
        }
    }
}
