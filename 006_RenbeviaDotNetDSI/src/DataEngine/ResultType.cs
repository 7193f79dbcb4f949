namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Specifies the type of driver execution result.
    /// </summary>
    public enum ResultType : int
    {
        /// <summary>
        /// Count of rows affected by the operation
        /// </summary>
        RowCount,

        /// <summary>
        /// Rows and column metadata returned by a query.
        /// </summary>
        ResultSet
    }
}
