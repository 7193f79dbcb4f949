namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// A delegate for processing when the log level is changed. A specific log level is passed in to notify the logger what
    /// level to set itself to.
    /// </summary>
    /// <param name="level">The new log level</param>
    public delegate void LogLevelChangedHandler(LogLevel level);
}
