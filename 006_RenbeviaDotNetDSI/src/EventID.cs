namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// IDs representing possible events that can be processed by DSIEventHandlers
    /// </summary>
    public enum EventID
    {
        /// <summary>
        /// Values are positional, 0 to 5. IDriver.GetEventHandler and DSIEventHandler receive these
        /// values, so reordering the members changes which event each number denotes.
        /// </summary>
        EVENT_THREAD_START,
        EVENT_THREAD_FINISH,
        EVENT_START_ENVIRONMENT_FUNCTION,
        EVENT_START_CONNECTION_FUNCTION,
        EVENT_START_STATEMENT_FUNCTION,
        EVENT_END_ODBC_FUNCTION
    }
}
