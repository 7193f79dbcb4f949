using System;
using System.Runtime.Serialization;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// For identification of db recovery errors
    /// </summary>
    /// <seealso cref="System.ApplicationException" />
    [Serializable]
    public class DBRecoveryException : ApplicationException
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="DBRecoveryException"/> class.
        /// </summary>
        public DBRecoveryException() : this("Internal error occurred during Database recovery.") { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DBRecoveryException"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        public DBRecoveryException(string message) : base(message) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DBRecoveryException"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        /// <param name="innerException">The inner exception.</param>
        public DBRecoveryException(string message, Exception innerException) : base(message, innerException) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DBRecoveryException"/> class.
        /// </summary>
        /// <param name="info">The <see cref="SerializationInfo" /> that holds the serialized object data about the exception being thrown.</param>
        /// <param name="context">The <see cref="StreamingContext" /> that contains contextual information about the source or destination.</param>
        protected DBRecoveryException(System.Runtime.Serialization.SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
}
