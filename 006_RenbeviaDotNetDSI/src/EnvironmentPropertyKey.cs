namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// These are the environment properties this driver supports. Each property is a unique key identifying a certain environment
    /// attribute.
    /// </summary>
    public enum EnvironmentPropertyKey
    {
        /// <summary>
        /// Values are positional, from 0 here to 6 for DSI_ENV_PRIVATE_DRIVER_LOCATION. Add new
        /// keys at the end so the existing values do not move.
        /// </summary>
        DSI_ENV_ALL,
        DSI_ENV_OUTPUT_NTS,
        DSI_ENV_MAX_DRIVER_CONNECTIONS,
        DSI_ENV_ODBC_VERSION,
        DSI_ENV_DATA_ACCESS_API,
        DSI_ENV_APPLICATION_KEY,
        DSI_ENV_PRIVATE_DRIVER_LOCATION
    }
}
