using System;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.DataEngine;
using Renbevia.DotNetDSIExt.Properties;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Forward-only result set driven by a row counter. Subclasses provide the row movement and
    /// cursor-closing steps.
    /// </summary>
    public abstract class DSIExtSimpleResultSet : DSIExtResultSet
    {
        #region Constructors

        /// <summary>
        /// Constructor for the simple result set.
        /// </summary>
        /// <param name="log">The logger that will be used for messages, cannot
        /// be NULL.</param>
        protected DSIExtSimpleResultSet(ILogger log)
            : base()
        {
            // The logger is checked first, because the entrance log below writes through it.
            Utilities.NullCheck("log", log);

            // Initialize the cursor position.
            CurrentRow = -1;
            // The private setter means the logger is fixed for the life of this object.
            Log = log;

            // The logger is passed both as the sink and as the logged argument.
            LogUtilities.LogFunctionEntrance(Log, log);
        }

        #endregion Constructors

        #region Properties
        /// <summary>
        /// The current row that the cursor is at, starts at -1 since it signifies
        /// that the cursor is before the first row.
        /// </summary>
        protected long CurrentRow { get; set; }

        /// <summary>
        /// The logger.
        /// </summary>
        protected ILogger Log { get; private set; }
        #endregion Properties

        #region Base Implementations

        /// <summary>
        /// Close the cursor.
        /// </summary>
        public override void CloseCursor()
        {
            LogUtilities.LogFunctionEntrance(Log);
            // Reset before DoCloseCursor, so CurrentRow is -1 even if the subclass throws.
            CurrentRow = -1;
            DoCloseCursor();
        }

        /// <summary>
        /// Disposes any resources owned by this object. Such resources
        /// include threads, locks, and child objects.
        /// </summary>
        public override void Dispose()
        {
            // Nothing to Dispose.
        }

        /// <summary>
        /// Moves the cursor position.
        /// </summary>
        /// <param name="direction">Direction to fetch.</param>
        /// <param name="offset">Offset to move the cursor by.</param>
        public override bool Move(MoveDirection direction, long offset)
        {
            LogUtilities.LogFunctionEntrance(Log, direction, offset);

            // The direction and the offset are both ignored, and every call moves one row forward.
            // CurrentRow counts up even when MoveToNextRow returns false, for example to 3 after
            // the last of three rows.
            CurrentRow++;
            return MoveToNextRow();
        }

        /// <summary>
        /// Reset the cursor, moving it to the beginning.
        /// </summary>
        public override void Reset()
        {
            LogUtilities.LogFunctionEntrance(Log);

            // The subclass rewinds first, then the counter returns to "before the first row".
            MoveToBeforeFirstRow();
            CurrentRow = -1;
        }

        /// <summary>
        /// Sets the type of cursor that is used for the result set.
        /// </summary>
        public override void SetCursorType(CursorType cursorType)
        {
            LogUtilities.LogFunctionEntrance(Log, cursorType);

            // Only forward-only cursors are accepted, which matches Move only stepping forward.
            if (cursorType != CursorType.ForwardOnly)
            {
                // The cursor type's name is passed in to fill the message text.
                throw ExceptionBuilder.CreateException(
                    Resources.CURSOR_TYPE_NOT_SUPPORTED,
                    cursorType.ToString());
            }
        }

        public override DSIExtIndex OpenIndex(IUseableIndexMetadata indexMeta, bool mustKeepOrder, bool mustSupplyBookmarks)
        {
            // Simple result sets have no indexes, so opening one always fails.
            throw new InvalidOperationException("OpenIndex");
        }

        #endregion Base Implementations

        #region Implementations to be provided by deriving classes

        /// <summary>
        /// Close the cursor.
        /// </summary>
        protected abstract void DoCloseCursor();

        /// <summary>
        /// Move to before the beginning of the cursor, so subsequent calls to
        /// MoveToNext return the first result in the set.
        /// </summary>
        protected abstract void MoveToBeforeFirstRow();

        /// <summary>
        /// Move to the next row of data.
        /// </summary>
        /// <returns>True if there is a row, false if there is not a row.</returns>
        protected abstract bool MoveToNextRow();

        #endregion Implementations to be provided by deriving classes
    }
}
