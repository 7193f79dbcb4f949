namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Provides the ability for calling into external implementation to do event handling.
    /// </summary>
    /// <param name="eventID">Event ID for the event to process</param>
    /// <param name="arg">The argument</param>
    public delegate void DSIEventHandler(EventID eventID, object arg);
}
