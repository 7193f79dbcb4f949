namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Describes how a column can be used in a predicate.
    /// </summary>
    public enum DSIExtColumnSearchableType : int
    {
        /// <summary>
        /// The values run from 0 to 3, with 0 meaning the column cannot appear in a predicate.
        /// </summary>
        DSI_PRED_NONE = 0,
        DSI_PRED_CHAR = 1,
        DSI_PRED_BASIC = 2,
        DSI_SEARCHABLE = 3
    }
}
