namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Specifies the collation method.
    /// </summary>
    public enum CollationMethod : short
    {
        /// <summary>
        /// MIN, MAX and DEFAULT are aliases, so a switch cannot list them beside COLL_BINARY and
        /// COLL_UNICODE.
        /// </summary>
        COLL_INVALID = -1,
        COLL_BINARY = 0,
        COLL_UNICODE = 1,
        MIN = 0,
        MAX = 1,
        DEFAULT = 0
    };
}
