using System;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Check ResultType before casting a result to IResultSet.
    /// </summary>
    public interface IResult : IDisposable
    {
        /// <summary>
        /// Denotes the type of result this is for friendly casting into sub-classes
        /// </summary>
        ResultType ResultType { get; }
        /// <summary>
        /// For a row-count result, the number of affected rows.
        /// </summary>
        long RowCount { get; }
    }
}
