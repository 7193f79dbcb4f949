using System;
using System.Runtime.Serialization;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Exception type that holds a SQLState and native error code.
    /// </summary>
    [Serializable()]
    public class DSIException : Exception
    {
        //------------------------------------------------------------------
        // Constructors
        //------------------------------------------------------------------
        #region Constructors
        /// <summary>
        /// Instantiates a new DSIException. The new instance is initialized
        /// with the provided SQLState, message, native error code, and wrapped exception (if it is it not null).
        /// </summary>
        /// <param name="errorCode">DSI error code associated with this error.</param>
        /// <param name="message">Message corresponding to the error.</param>
        /// <param name="nativeErrorCode"> The error code used by the driver manager(s) and
        ///                    applications to determine the specific ODBC or JDBC errors
        ///                    that had occurred.
        /// </param>
        /// <param name="cause">Inner exception to wrap with the new exception, or null if there is no inner exception.</param>
        public DSIException(ErrorCode errorCode, string message, int nativeErrorCode, Exception cause) 
            : base(message, cause)
        {
            ErrorCode = errorCode;
            NativeErrorCode = nativeErrorCode;
            // A value of -2 in the row and column fields marks an error that has no row or column
            // position.
            RowNumber = -2;
            ColumnNumber = -2;
        }

        /// <summary>
        /// Instantiates a new DSIException. The new instance is initialized
        /// with the provided SQLState, message, and native error code.
        /// </summary>
        /// <param name="errorCode">DSI error code associated with this error.</param>
        /// <param name="message">Message corresponding to the error.</param>
        /// <param name="nativeErrorCode"> The error code used by the driver manager(s) and
        ///                    applications to determine the specific ODBC or JDBC errors
        ///                    that had occurred.
        /// </param>
        public DSIException(ErrorCode errorCode, string message, int nativeErrorCode)
            : this(errorCode, message, nativeErrorCode, null)
        {
        }

        /// <summary>
        /// Instantiates a new DSIException. The new instance is initialized
        /// with the provided SQLState, message, native error code, and wrapped exception (if it is it not null).
        /// </summary>
        /// <param name="customErrorCode">Custom 5-byte error code.</param>
        /// <param name="message">Message corresponding to the error.</param>
        /// <param name="nativeErrorCode"> The error code used by the driver manager(s) and
        ///                    applications to determine the specific ODBC or JDBC errors
        ///                    that had occurred.
        /// </param>
        /// <param name="cause">Inner exception to wrap with the new exception, or null if there is no inner exception.</param>
        public DSIException(string customErrorCode, string message, int nativeErrorCode, Exception cause)
            : base(message, cause)
        {
            CustomErrorCode = customErrorCode;
            // A custom SQL state always pairs with DIAG_GENERAL_ERROR as the DSI error code.
            ErrorCode = ErrorCode.DIAG_GENERAL_ERROR;
            NativeErrorCode = nativeErrorCode;
            RowNumber = -2;
            ColumnNumber = -2;
        }

        /// <summary>
        /// Instantiates a new DSIException. The new instance is initialized
        /// with the provided SQLState, message, and native error code.
        /// </summary>
        /// <param name="customErrorCode">Custom 5-byte error code.</param>
        /// <param name="message">Message corresponding to the error.</param>
        /// <param name="nativeErrorCode"> The error code used by the driver manager(s) and
        ///                    applications to determine the specific ODBC or JDBC errors
        ///                    that had occurred.
        /// </param>
        public DSIException(string customErrorCode, string message, int nativeErrorCode)
            : this(customErrorCode, message, nativeErrorCode, null)
        {
        }

        /// <summary>
        /// Instantiates a new DSIException. The new instance is
        /// initialized with the provided SQLState, message, row and column numbers.
        /// </summary>
        /// <param name="errorCode">DSI error code associated with this error.</param>
        /// <param name="message">Message corresponding to the error.</param>
        /// <param name="nativeErrorCode">Native error code of the exception.</param>
        /// <param name="rowNumber">Row number to be associated with the exception.</param>
        /// <param name="columnNumber">Column number to associated with the exception.</param>
        /// <param name="cause">Inner exception to wrap with the new exception, or null if there is no inner exception.</param>
        public DSIException(ErrorCode errorCode, string message, int nativeErrorCode, long rowNumber, long columnNumber, Exception cause)
            : base(message, cause)
        {
            ErrorCode = errorCode;
            NativeErrorCode = nativeErrorCode;
            RowNumber = rowNumber;
            ColumnNumber = columnNumber;
        }

        /// <summary>
        /// Instantiates a new DSIException. The new instance is
        /// initialized with the provided SQLState, message, row and column numbers.
        /// </summary>
        /// <param name="errorCode">DSI error code associated with this error.</param>
        /// <param name="message">Message corresponding to the error.</param>
        /// <param name="nativeErrorCode">Native error code of the exception.</param>
        /// <param name="rowNumber">Row number to be associated with the exception.</param>
        /// <param name="columnNumber">Column number to associated with the exception.</param>
        public DSIException(ErrorCode errorCode, string message, int nativeErrorCode, long rowNumber, long columnNumber)
            : this(errorCode, message, nativeErrorCode, rowNumber, columnNumber, null)
        {
        }

        /// <summary>Instantiates a new DSIException. The new instance is
        /// initialized with the provided customErrorCode, message, row and column numbers.
        /// </summary>
        /// <param name="customErrorCode">Custom 5-byte error code.</param>
        /// <param name="message">Message corresponding to the error.</param>
        /// <param name="nativeErrorCode">Native error code of the exception.</param>
        /// <param name="rowNumber">Row number to be associated with the exception.</param>
        /// <param name="columnNumber">Column number to associated with the exception.</param>
        /// <param name="cause">Inner exception to wrap with the new exception, or null if there is no inner exception.</param>
        public DSIException(string customErrorCode, string message, int nativeErrorCode, long rowNumber, long columnNumber, Exception cause)
            : base(message, cause)
        {
            CustomErrorCode = customErrorCode;
            ErrorCode = ErrorCode.DIAG_GENERAL_ERROR;
            NativeErrorCode = nativeErrorCode;
            RowNumber = rowNumber;
            ColumnNumber = columnNumber;
        }

        /// <summary>
        /// Instantiates a new DSIException. The new instance is
        /// initialized with the provided SQLState, message, row and column numbers.
        /// </summary>
        /// <param name="customErrorCode">Custom 5-byte error code.</param>
        /// <param name="message">Message corresponding to the error.</param>
        /// <param name="nativeErrorCode">Native error code of the exception.</param>
        /// <param name="rowNumber">Row number to be associated with the exception.</param>
        /// <param name="columnNumber">Column number to associated with the exception.</param>
        public DSIException(string customErrorCode, string message, int nativeErrorCode, long rowNumber, long columnNumber)
            : this(customErrorCode, message, nativeErrorCode, rowNumber, columnNumber, null)
        {
        }

        /// <summary>
        /// Used by .NET serialization.
        /// </summary>
        /// <param name="info">Information used for serializing.</param>
        /// <param name="context">Context used for serializing.</param>
        protected DSIException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            // These keys must match the names written in GetObjectData exactly, or deserialization
            // throws SerializationException.
            ColumnNumber = info.GetInt64("ColumnNumber");
            ErrorCode = (ErrorCode)info.GetValue("ErrorCode", typeof(ErrorCode));
            NativeErrorCode = info.GetInt32("NativeErrorCode");
            RowNumber = info.GetInt64("RowNumber");
            // GetString returns null for a stored null, and the setter keeps null, so
            // HasCustomErrorCode survives a serialization round trip.
            CustomErrorCode = info.GetString("CustomErrorCode");
        }
        #endregion

        //------------------------------------------------------------------
        // Properties
        //------------------------------------------------------------------
        #region Properties
        /// <summary>
        /// Gets the column number associated with this exception.
        /// </summary>
        public long ColumnNumber { get; private set; }

        /// <summary>
        /// Error code associated with this error.
        /// </summary>
        public ErrorCode ErrorCode { get; private set; }

        /// <summary>
        /// The value held here is either null or exactly five characters, which the setter
        /// guarantees.
        /// </summary>
        private string m_customErrorCode;

        /// <summary>
        /// Gets the custom 5-byte error code associated with this exception.
        /// </summary>
        public string CustomErrorCode {
            get
            {
                return m_customErrorCode;
            }
            // A short code is right-padded with '0' and a long one truncated; for example "HY1"
            // becomes "HY100" and " 42S0222 " becomes "42S02".
            private set
            {
                // Pad the right with '0' characters and keep the first 5 characters
                m_customErrorCode = (value == null) ? null : value.Trim().PadRight(5, '0').Substring(0, 5);
            }
        }

        /// <summary>
        /// Gets the whether the custom error code is set.
        /// </summary>
        public bool HasCustomErrorCode
        {
            get
            {
                // Only constructors taking a string code set this; the ErrorCode constructors
                // leave it null.
                return CustomErrorCode != null;
            }
        }

        /// <summary>
        /// Gets the native error code associated with this exception.
        /// </summary>
        public int NativeErrorCode { get; private set; }

        /// <summary>
        /// Gets the row number associated with this exception.
        /// </summary>
        public long RowNumber { get; private set; }
        #endregion

        //------------------------------------------------------------------
        // Methods
        //------------------------------------------------------------------
        #region Methods & Interfaces

        /// <summary>
        /// Sets the SerializationInfo information object with the parameter and additional
        /// exception information.
        /// </summary>
        /// <param name="info">The SerializationInfo that holds the serialized object data about
        /// the exception being thrown.</param>
        /// <param name="context">The System.Runtime.Serialization.StreamingContext that contains
        /// cxontextual information about the source or destination.</param>
        /// <exception cref="System.ArgumentNullException">Thrown when the info parameter is a null reference.</exception>
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            Utilities.NullCheck("info", info);

            // All five custom fields are written before the base data, mirroring the reads in the
            // serialization constructor; a field added to one must be added to the other.
            info.AddValue("ColumnNumber", ColumnNumber);
            info.AddValue("ErrorCode", ErrorCode, typeof(ErrorCode));
            info.AddValue("NativeErrorCode", NativeErrorCode);
            info.AddValue("RowNumber", RowNumber);
            info.AddValue("CustomErrorCode", CustomErrorCode);
            base.GetObjectData(info, context);
        }
        #endregion
    }
}
