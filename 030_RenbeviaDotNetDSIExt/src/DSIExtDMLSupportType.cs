namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Describes which kinds of DML a data source supports.
    /// </summary>
    public enum DSIExtDMLSupportType : short
    {
        /// <summary>
        /// BOTH is 3, the bitwise OR of INDEX_ONLY (1) and BOOKMARKS (2).
        /// </summary>
        DMLSUPPORTS_NONE = 0,
        DMLSUPPORTS_INDEX_ONLY = 1,
        DMLSUPPORTS_BOOKMARKS = 2,
        DMLSUPPORTS_BOTH = 3
    }
}
