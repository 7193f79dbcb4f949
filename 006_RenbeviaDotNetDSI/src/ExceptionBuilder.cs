using System;
using System.Collections.Generic;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Builds exceptions.
    /// </summary>
    public static class ExceptionBuilder
    {
        //------------------------------------------------------------------
        // Static Methods
        //------------------------------------------------------------------
        #region Static Methods
        /// <summary>
        /// Creates a DSIException with the provided raw error message (i.e. 1234,Error Message).
        /// </summary>
        /// <param name="rawMessage">Error message that is prefaced by the error number.</param>
        /// <returns>Newly created DSIExcepton.</returns>
        public static DSIException CreateException(string rawMessage)
        {
            // The native code is parsed from the text before the first comma and the message taken
            // from after it, e.g. "1234,Bad" gives code 1234 and message "Bad".
            return new DSIException(ErrorCode.DIAG_GENERAL_ERROR, GetMessage(rawMessage), GetNativeErrorCode(rawMessage));
        }

        /// <summary>
        /// Creates a DSIException with the provided raw error message (i.e. 1234,Error Message) and
        /// containing the specified parameters.
        /// </summary>
        /// <param name="rawMessage">Error message that is prefaced by the error number.</param>
        /// <param name="args">Parameters corresponding to the error message.</param>
        /// <returns>Newly created DSIExcepton.</returns>
        public static DSIException CreateException(string rawMessage, params object[] args)
        {
            // Placeholders are formatted only after the numeric prefix is stripped, so the prefix
            // is never treated as format text, and a malformed placeholder throws FormatException
            // from string.Format.
            return new DSIException(ErrorCode.DIAG_GENERAL_ERROR, string.Format(GetMessage(rawMessage), args), GetNativeErrorCode(rawMessage));
        }

        /// <summary>
        /// Creates a DSIException with the provided raw error message (i.e. 1234,Error Message) and ErrorCode.
        /// </summary>
        /// <param name="errorCode">The DSI error code associated with this error.</param>
        /// <param name="rawMessage">Error message that is prefaced by the error number.</param>
        /// <returns>Newly created DSIExcepton.</returns>
        public static DSIException CreateException(ErrorCode errorCode, string rawMessage)
        {
            return new DSIException(errorCode, GetMessage(rawMessage), GetNativeErrorCode(rawMessage));
        }

        /// <summary>
        /// Creates a DSIException with the provided raw error message (i.e. 1234,Error Message) and ErrorCode.
        /// </summary>
        /// <param name="errorCode">The DSI error code associated with this error.</param>
        /// <param name="rawMessage">Error message that is prefaced by the error number.</param>
        /// <param name="args">Parameters corresponding to the error message.</param>
        /// <returns>Newly created DSIExcepton.</returns>
        public static DSIException CreateException(ErrorCode errorCode, string rawMessage, params object[] args)
        {
            return new DSIException(errorCode, string.Format(GetMessage(rawMessage), args), GetNativeErrorCode(rawMessage));
        }

        /// <summary>
        /// Creates a DSIException with the provided raw error message (i.e. 1234,Error Message) and
        /// containing the specified parameters.
        /// </summary>
        /// <param name="cause">Inner exception to wrap.</param>
        /// <param name="rawMessage">Error message that is prefaced by the error number.</param>
        /// <returns>Newly created DSIExcepton.</returns>
        public static DSIException CreateException(Exception cause, string rawMessage)
        {
            return new DSIException(ErrorCode.DIAG_GENERAL_ERROR, GetMessage(rawMessage), GetNativeErrorCode(rawMessage), cause);
        }

        /// <summary>
        /// Creates a DSIException with the provided raw error message (i.e. 1234,Error Message) and
        /// containing the specified parameters.
        /// </summary>
        /// <param name="cause">Inner exception to wrap.</param>
        /// <param name="rawMessage">Error message that is prefaced by the error number.</param>
        /// <param name="args">Parameters corresponding to the error message.</param>
        /// <returns>Newly created DSIExcepton.</returns>
        public static DSIException CreateException(Exception cause, string rawMessage, params object[] args)
        {
            return new DSIException(ErrorCode.DIAG_GENERAL_ERROR, string.Format(GetMessage(rawMessage), args), GetNativeErrorCode(rawMessage), cause);
        }

        /// <summary>
        /// Creates a DSIException with the provided raw error message (i.e. 1234,Error Message) and ErrorCode.
        /// </summary>
        /// <param name="errorCode">The DSI error code associated with this error.</param>
        /// <param name="cause">Inner exception to wrap.</param>
        /// <param name="rawMessage">Error message that is prefaced by the error number.</param>
        /// <returns>Newly created DSIExcepton.</returns>
        public static DSIException CreateException(Exception cause, ErrorCode errorCode, string rawMessage)
        {
            return new DSIException(errorCode, GetMessage(rawMessage), GetNativeErrorCode(rawMessage), cause);
        }

        /// <summary>
        /// Creates a DSIException with the provided raw error message (i.e. 1234,Error Message) and ErrorCode.
        /// </summary>
        /// <param name="errorCode">The DSI error code associated with this error.</param>
        /// <param name="cause">Inner exception to wrap.</param>
        /// <param name="rawMessage">Error message that is prefaced by the error number.</param>
        /// <param name="args">Parameters corresponding to the error message.</param>
        /// <returns>Newly created DSIExcepton.</returns>
        public static DSIException CreateException(Exception cause, ErrorCode errorCode, string rawMessage, params object[] args)
        {
            return new DSIException(errorCode, string.Format(GetMessage(rawMessage), args), GetNativeErrorCode(rawMessage), cause);
        }

        /// <summary>
        /// Extracts the message from the provided raw message (i.e. 1234,Error Message).
        /// </summary>
        /// <param name="rawMessage">Error message to extract from.</param>
        /// <returns>KeyValue pair where the key is the error number, and the value
        /// is the message extracted from the raw message.</returns>
        public static KeyValuePair<int, string> ExtractMessage(string rawMessage)
        {
            // For input without a comma the code is 0 and the message is the whole string.
            return new KeyValuePair<int, string>(GetNativeErrorCode(rawMessage), GetMessage(rawMessage));
        }

        /// <summary>
        /// Posts a warning designated by a warning code and raw message.
        /// </summary>
        /// <param name="warningListener">Warning listener to post the warning to.</param>
        /// <param name="warningCode">Code corresponding to the warning.</param>
        /// <param name="rawMessage">An encapsulated message containing both the code and specific message to display.</param>
        public static void PostWarning(IWarningListener warningListener, WarningCode warningCode, string rawMessage)
        {
            // warningListener is used without a null check, so a null listener throws
            // NullReferenceException.
            warningListener.PostWarning(warningCode, GetNativeErrorCode(rawMessage), GetMessage(rawMessage));
        }

        /// <summary>
        /// Posts a warning designated by a warning code, raw message, and a list of parameters (i.e. arguments).
        /// </summary>
        /// <param name="warningListener">Warning listener to post the warning to.</param>
        /// <param name="warningCode">Code corresponding to the warning.</param>
        /// <param name="rawMessage">An encapsulated message containing both the code and specific message to display.</param>
        /// <param name="parameters">Parameters corresponding to the message contents.</param>
        public static void PostWarning(IWarningListener warningListener, WarningCode warningCode, string rawMessage, params object[] parameters)
        {
            warningListener.PostWarning(warningCode, GetNativeErrorCode(rawMessage), string.Format(GetMessage(rawMessage), parameters));
        }

        /// <summary>
        /// Extracts the message from a raw message (i.e. 1234,Error Message).
        /// </summary>
        /// <param name="rawMessage">Raw message to extract from.</param>
        /// <returns>Only the message component of the rawMessage.</returns>
        private static string GetMessage(string rawMessage)
        {
            // When no comma exists IndexOf returns -1, so Substring(0) returns the full string
            // unchanged.
            return rawMessage.Substring(rawMessage.IndexOf(',') + 1);
        }

        /// <summary>
        /// Extracts the error number from a raw message (i.e. 1234,Error Message).
        /// If the raw message does not contain a comma, 0 is returned. If the content preceeding the comma
        /// is not an integer, then 0 is returned.
        /// </summary>
        /// <param name="rawMessage">Raw message to extract from.</param>
        /// <returns>Error number 1234 given the example rawMessage, or 0 if no error number exists
        /// within the rawMessage.</returns>
        private static int GetNativeErrorCode(string rawMessage)
        {
            // Raw message does not contain error number.
            int index = rawMessage.IndexOf(',');
            // A message with no comma has no numeric prefix and maps to native code 0.
            if (-1 == index)
            {
                return 0;
            }
            else
            {
                try
                {
                    // Any parse failure, including an empty or non-numeric prefix or one beyond
                    // int range, is caught and yields 0 instead of failing the exception being
                    // built.
                    return int.Parse(rawMessage.Substring(0, index));
                }
                catch (Exception)
                {
                    return 0;
                }
            }
        }
        #endregion
    }
}
