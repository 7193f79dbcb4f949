namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// An interface providing functionality to be notified regarding state changes of local transactions.
    /// </summary>
    public interface ITransactionStateListener
    {
        /// <summary>
        /// Notification that a transaction has been begun.
        /// </summary>
        void NotifyBegin();

        /// <summary>
        /// Notification that a transaction has been committed.
        /// </summary>
        void NotifyCommit();

        /// <summary>
        /// Notification that a transaction has been rolled back.
        /// </summary>
        void NotifyRollback();
    }
}
