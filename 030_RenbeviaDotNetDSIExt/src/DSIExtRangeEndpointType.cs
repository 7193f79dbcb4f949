namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// This type determines how to interpret a lower or upper (endpoint value).
    /// </summary>
    public enum DSIExtRangeEndpointType
    {
        /// <summary>
        /// The endpoint is inclusive (contains the endpoint value)
        /// </summary>
        DSI_EXT_ENDPOINT_INCLUSIVE = 0,

        /// <summary>
        /// The endpoint is exclusive (does not contain the endpoint value)
        /// </summary>
        DSI_EXT_ENDPOINT_EXCLUSIVE = 1,

        /// <summary>
        /// The endpoint type is unused
        /// </summary>
        DSI_EXT_ENDPOINT_UNUSED = 2
    }
}
