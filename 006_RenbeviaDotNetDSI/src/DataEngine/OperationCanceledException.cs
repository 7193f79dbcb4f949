using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// The exception that gets thrown when <see cref="IStatement.ExecuteDirect"/>
    /// or <see cref="IConnection.Recover"/> is interrupted by a call to
    /// <see cref="IEnvironment.CancelOperation"/>.
    /// </summary>
    /// <remarks>
    /// <para>Drivers <em>must</em> throw this exception from those functions
    /// when they are canceled by <see cref="IEnvironment.CancelOperation"/>.</para>
    /// </remarks>
    public class OperationCanceledException : DSIException
    {

        /// <summary>
        /// Create exception indicating that a canceled operation occurred.
        /// </summary>
        public OperationCanceledException()
            : base(
                ErrorCode.DIAG_OPER_CANCELED,
                ExceptionBuilder.ExtractMessage(Resources.OPERATION_CANCELED).Value,
                ExceptionBuilder.ExtractMessage(Resources.OPERATION_CANCELED).Key,
                null)
        {
        }


    }
}
