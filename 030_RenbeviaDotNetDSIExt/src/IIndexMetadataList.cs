namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// An interface intended for accessing a list of indexes that belong to a table.
    /// </summary>
    public interface IIndexMetadataList
    {
        /// <summary>
        /// Get the IndexMetadata for the index at the given zero-based index. The number of indexes is described by Count.
        /// </summary>
        IIndexMetadata IndexMetadata(int index);

        /// <summary>
        /// Get the IndexMetadata for the index with a given name.
        /// </summary>
        IIndexMetadata IndexMetadata(string indexName);

        /// <summary>
        /// Returns the number of indexes in the list.
        /// Can be zero.
        /// </summary>
        int Count
        {
            // Count bounds the int overload of IndexMetadata. Valid positions run from 0 to Count
            // - 1, so when Count is zero no position is valid and only lookup by name remains.
            get;
        }
    }
}
