using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// A simple result set implementation that can easily be extended to provide result sets.
    /// </summary>
    /// <remarks>
    /// <para>
    /// This class provides each simpler data access for a result set.  In particular,
    /// <see cref="CurrentRow"/> does bookkeeping when we are moving forward, and
    /// <see cref="CloseCursor"/> automatically resets it back to a pre-positioned
    /// state.
    /// </para>
    /// </remarks>
    public abstract class DSISimpleResultSet : IResultSet
    {
        //=======================================================================
        // Construction
        //=======================================================================

        /// <summary>
        /// The constructor.
        /// </summary>
        /// <param name="log">Where to write log messages.</param>
        protected DSISimpleResultSet(ILogger log)
        {
            Utilities.NullCheck("log", log);

            // -1 means no row has been moved to yet; the first Move makes it 0.
            this.CurrentRow = -1;
            // -1 reports the row count as unknown until a subclass sets it.
            this.RowCount = -1;
            this.Log = log;
            LogUtilities.LogFunctionEntrance(this.Log, log);
        }

        //=======================================================================
        // Properties
        //=======================================================================

        /// <summary>
        /// The current row in the data.  -1 before the first move, 0 after the move to the first row.
        /// </summary>
        protected long CurrentRow { get; private set; }

        /// <summary>
        /// The log writing.
        /// </summary>
        protected ILogger Log { get; private set; }

        /// <summary>
        /// <see cref="IResult.ResultType"/>.
        /// </summary>
        public ResultType ResultType
        {
            get { return ResultType.ResultSet; }
        }

        /// <summary>
        /// <see cref="IResultSet.RowCount"/>.
        /// </summary>
        public long RowCount { get; protected set; }

        /// <summary>
        /// <see cref="IResultSet.SelectColumns"/>.
        /// </summary>
        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
        public abstract IList<IColumn> SelectColumns { get; }

        //=======================================================================
        // Methods
        //=======================================================================

        /// <summary>
        /// <see cref="IResultSet.CloseCursor"/>.
        /// </summary>
        public void CloseCursor()
        {
            LogUtilities.LogFunctionEntrance(this.Log);

            // Reset happens before DoCloseCursor so CurrentRow is back to pre-positioned even if
            // the subclass throws.
            this.CurrentRow = -1;
            this.DoCloseCursor();
        }

        public virtual void Dispose()
        {
        }

        /// <summary>
        /// <see cref="IResultSet.GetData"/>.
        /// </summary>
        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
        public abstract bool GetData(int column, long offset, long maxSize, out object out_data);

        /// <summary>
        /// Called when the result set cursor is to be closed.
        /// </summary>
        protected abstract void DoCloseCursor();

        /// <summary>
        /// <see cref="IResultSet.Move"/>.
        /// </summary>
        /// <remarks>
        /// <para>Keeps track of the number of times we've called <see cref="MoveToNextRow"/>, and returns
        /// its return value.
        /// </para>
        /// </remarks>
        public bool Move(MoveDirection direction, long offset)
        {
            if (this.Log.IsEnabled)
            {
                LogUtilities.LogFunctionEntrance(this.Log, direction, offset);
            }

            if (MoveDirection.Next != direction)
            {
                // Only forward movement is supported; the offset argument is ignored.
                throw ExceptionBuilder.CreateException(Resources.DIRECTION_NOT_SUPPORTED);
            }
            
            // CurrentRow is incremented even when MoveToNextRow then reports no more rows, so
            // after the last row it is one past the final index.
            this.CurrentRow++;
            return MoveToNextRow();
        }

        /// <summary>
        /// Called when we are to show the next row of data.
        /// </summary>
        /// <returns>Whether the result set cursor has more rows in the result set.</returns>
        protected abstract bool MoveToNextRow();

        /// <summary>
        /// <see cref="IResultSet.SetCursorType"/>.
        /// </summary>
        public void SetCursorType(CursorType cursorType)
        {
            LogUtilities.LogFunctionEntrance(this.Log, cursorType);

            if (CursorType.ForwardOnly != cursorType)
            {
                throw ExceptionBuilder.CreateException(Resources.CURSOR_TYPE_NOT_SUPPORTED);
            }
        }

        /// <summary>
        /// <see cref="IResultSet.SetFetchRowsetSize"/>.
        /// </summary>
        public void SetFetchRowsetSize(uint rowsetSize)
        {
            // no-op; ODBC requires support always.
        }
    }
}
