namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// The sort order of an index column.
    /// </summary>
    public enum DSIExtColumnSortOrderType : int
    {
        /// <summary>
        /// UNSPECIFIED is 2, not 0, so default(DSIExtColumnSortOrderType) means ascending.
        /// </summary>
        DSIEXT_SORT_ASCENDING = 0,
        DSIEXT_SORT_DESCENDING = 1,
        DSIEXT_SORT_UNSPECIFIED = 2
    }
}
