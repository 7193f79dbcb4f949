using System;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// The warning listener is used by a connection, environment, and statement
    /// to post warnings for a new operation. When the operation succeeds, there
    /// are no failures to return and SQL_SUCCESS should be returned to the
    /// application. This may hide warnings that were posted for previous operations.
    /// The warning listener will provide a means to notify other objects of warnings.
    /// </summary>
    public interface IWarningListener : IDisposable
    {
        /// <summary>
        /// Posts a warning on the warning list
        /// </summary>
        /// <param name="code">The code for the warning. This code is mapped to a standard ODBC SQLSTATE</param>
        /// <param name="nativeErrorCode">The data store native error code associated with the warning</param>
        /// <param name="message">The warning message</param>
        void PostWarning(WarningCode code, int nativeErrorCode, string message);

        /// <summary>
        /// Posts a warning on the warning list
        /// </summary>
        /// <param name="customCode">The code for the vendor specific warning</param>
        /// <param name="nativeErrorCode">The data store native error code associated with the warning</param>
        /// <param name="message">The warning message</param>
        void PostWarning(string customCode, int nativeErrorCode, string message);

        /// <summary>
        /// Posts a warning on the warning list
        /// </summary>
        /// <param name="code">The code for the warning. This code is mapped to a standard ODBC SQLSTATE</param>
        /// <param name="nativeErrorCode">The data store native error code associated with the warning</param>
        /// <param name="message">The warning message</param>
        /// <param name="rowNumber">The row number to output with the warning message. May be SQL_NO_ROW_NUMBER, SQL_ROW_NUMBER_UNKNOWN</param>
        /// <param name="columnNumber">The column number to output with the warning message. May be SQL_NO_COLUMN_NUMBER, SQL_COLUMN_NUMBER_UNKNOWN</param>
        void PostWarning(WarningCode code, int nativeErrorCode, string message, int rowNumber, int columnNumber);

        /// <summary>
        /// Posts a warning on the warning list
        /// </summary>
        /// <param name="customCode">The code for the vendor specific warning</param>
        /// <param name="nativeErrorCode">The data store native error code associated with the warning</param>
        /// <param name="message">The warning message</param>
        /// <param name="rowNumber">The row number to output with the warning message. May be SQL_NO_ROW_NUMBER, SQL_ROW_NUMBER_UNKNOWN</param>
        /// <param name="columnNumber">The column number to output with the warning message. May be SQL_NO_COLUMN_NUMBER, SQL_COLUMN_NUMBER_UNKNOWN</param>
        void PostWarning(string customCode, int nativeErrorCode, string message, int rowNumber, int columnNumber);
    }
}
