namespace Renbevia.DotNetDSIExt
{
    using System.Collections.Generic;

    /// <summary>
    /// A sub-interface of ICellComparator for comparing bookmarks.
    /// A bookmark is an internal identifier for a row in a table.
    /// </summary>
    public interface IBookmarkComparator : ICellComparator
    {
        /// <summary>
        /// Compares two bookmarks.
        /// </summary>
        new int Compare(List<object> left, List<object> right);

        /// <summary>
        /// Specifies if bookmarks should always be sorted.
        ///
        /// If false, then the assumption is the data source will always return bookmarks in ascending
        /// order, so no bookmark sorting is required.
        /// </summary>
        bool ShouldAlwaysSortBookmarks { get; }

        /// <summary>
        /// The size of a bookmark in bytes.
        /// </summary>
        ushort BookmarkSize { get; }
    }
}
