using System;
using System.Collections.Generic;

namespace Renbevia.DotNetDSI.DataEngine
{
    public interface IResultSet : IResult, IDisposable
    {
        /// <summary>
        /// For a SELECT query, the metadata for the queried columns
        /// </summary>
        IList<IColumn> SelectColumns { get; }
        /// <summary>
        /// Closes the cursor while keeping the column metadata available.
        /// </summary>
        void CloseCursor();
        /// <summary>
        /// Method description - retrieves data from the SELECT query results.
        /// </summary>
        /// <param name="column">The 1 based index of the column to retrieve values for. Column 0 is the bookmark column.</param>
        /// <param name="offset">The offset from which to retrieve data. Passing 0 resumes retrieval from where it previously stopped.</param>
        /// <param name="maxSize">The maximum size (in bytes) of the buffer.</param>
        /// <param name="out_data">[out] The buffer for the value data, or null if all data has been retrieved.</param>
        /// <returns>Whether all of the data for the value has been retrieved.</returns>
        bool GetData(int column, long offset, long maxSize, out object out_data);
        /// <summary>
        /// Offset is read according to direction, for example a row number for Absolute or a signed
        /// step for Relative; returns false when no row is positioned.
        /// </summary>
        bool Move(MoveDirection direction, long offset);
        void SetCursorType(CursorType cursorType);
        /// <summary>
        /// Sets the number of rows fetched per block; the value is unsigned, so it is never
        /// negative.
        /// </summary>
        void SetFetchRowsetSize(uint rowsetSize);
    }
}
