namespace Renbevia.DotNetDSIExt
{
    using System.Collections.Generic;

    /// <summary>
    /// This is the interface that datasources should be exposing in order to permit client-side sorting
    /// of data.
    ///
    /// It is modelled after the ICellComparator interface in the C++ DSIExt.
    /// </summary>
    public interface ICellComparator
    {
        /// <summary>
        /// Compares two lists of cells. Used for sorting (Order By) and grouping.
        /// </summary>
        /// <param name="left">A row of cells to compare from left to right </param>
        /// <param name="right">A row of cells to compare from left to right. Will be the same
        ///   length as left.</param>
        /// <returns>0 if left is equal to right, -1 if left is less than right,
        ///   1 if left is greater than right.</returns>
        int Compare(List<object> left, List<object> right);
    }
}
