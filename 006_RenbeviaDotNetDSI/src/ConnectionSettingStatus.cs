namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Indicates the status of a connection setting.
    /// </summary>
    public enum ConnectionSettingStatus
    {
        /// <summary>
        /// Indicates that this connection setting is optional for the connection.
        /// </summary>
        Optional,

        /// <summary>
        /// Indicates that this connection setting is required for the connection.
        /// </summary>
        Required,

        /// <summary>
        /// Indicates that this connection setting has been processed. 
        /// </summary>
        Processed
    }
}
