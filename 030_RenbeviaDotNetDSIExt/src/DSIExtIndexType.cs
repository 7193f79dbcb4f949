namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// This enumerated type describes the different classes of
    /// index supported by the DSII
    /// </summary>
    public enum DSIExtIndexType
    {
        /// <summary>
        /// This index is a clustered index
        /// </summary>
        INDEX_CLUSTERED = 1,

        /// <summary>
        /// This index can be used for equality conditions only
        /// </summary>
        INDEX_HASHED = 2,

        /// <summary>
        /// This index is of some other type
        /// </summary>
        INDEX_OTHER = 3,

        /// <summary>
        /// This index supports ranges and equality
        /// </summary>
        INDEX_BTREE = 4,

        /// <summary>
        /// This index is a full text index.
        ///
        /// Each column in IndexColumnNames should be a CLOB data type.
        /// </summary>
        INDEX_CONTENT = 5,
    }
}
