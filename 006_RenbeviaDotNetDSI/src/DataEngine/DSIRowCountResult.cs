namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Result for rows affected by query.
    /// </summary>
    public class DSIRowCountResult : IRowCountResult
    {

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="rowCount">Rows affected by query.</param>
        public DSIRowCountResult(long rowCount)
        {
            // The value is stored as given; no range check is made.
            this.RowCount = rowCount;
        }

        /// <summary>
        /// <see cref="Renbevia.DotNetDSI.DataEngine.IResult.ResultType"/>.
        /// </summary>
        public ResultType ResultType
        {
            get { return ResultType.RowCount; }
        }

        /// <summary>
        /// <see cref="Renbevia.DotNetDSI.DataEngine.IRowCountResult.RowCount" />
        /// </summary>
        public long RowCount {get; private set;}

        /// <summary>
        /// <see cref="Renbevia.DotNetDSI.DataEngine.IResult.Dispose"/>.
        /// </summary>
        public void Dispose()
        {
        }
    }
}
