using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using Renbevia.DotNetDSI.DataEngine.Filters;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Implementation of <see cref="IResultSet"/> for data that is backed by 
    /// an <see cref="IMetadataSource"/>.
    /// </summary>
    public class DSIMetadataResultSet : IResultSet
    {
        //=======================================================================
        // Fields
        //=======================================================================

        /// <summary>
        /// The metadata source that provides the data behind our result set.
        /// </summary>
        private IMetadataSource m_MetadataSource;

        /// <summary>
        /// The filters to apply to our data.
        /// </summary>
        private readonly IList<IFilter> m_Filters;

        /// <summary>
        /// The columns we support.
        /// </summary>
        private readonly IList<DSIMetadataColumn> m_Columns;

        /// <summary>
        /// True if we have to perform filtering, instead of the metadata source.
        /// </summary>
        private bool m_PerformFiltering;

        /// <summary>
        /// True if driver uses ODBC 2.x, false otherwise.
        /// </summary>
        private bool m_isODBC2;

        //=======================================================================
        // Constructors
        //=======================================================================

        /// <summary>
        /// Creates the Metadata result set.
        /// </summary>
        /// <param name="statement">The active statement.</param>
        /// <param name="metadataSourceID">The metadata source ID.</param>
        /// <param name="metadataSource">The metadata source to provide data for result set.</param>
        /// <param name="filters">The filters to apply to the data.</param>
        public DSIMetadataResultSet(
            IStatement statement,
            MetadataSourceID metadataSourceID,
            IMetadataSource metadataSource,
            IList<IFilter> filters)
        {
            Utilities.NullCheck("statement", statement);
            Utilities.NullCheck("metadataSource", metadataSource);
            Utilities.NullCheck("filters", filters);

            this.Log = statement.Connection.Log;
            LogUtilities.LogFunctionEntrance(this.Log, statement, metadataSourceID, metadataSource, filters);

            // The cast assumes the environment property is boxed as Int32; any other boxed type
            // throws InvalidCastException here.
            Int32 odbcEnvValue = (Int32)statement.Connection.Environment.GetProperty(EnvironmentPropertyKey.DSI_ENV_ODBC_VERSION);
            // Only version 2 exactly switches on the date/time code conversion in GetData; every
            // other value is treated as 3.x behaviour.
            m_isODBC2 = (2 == odbcEnvValue) ? true : false;
            m_MetadataSource = metadataSource;
            m_Filters = filters;
            SelectColumns = new List<IColumn>();

            // Column order here defines the column index that GetData receives, so SelectColumns
            // and m_Columns must stay in the same order.
            m_Columns = DSIMetadataColumnFactory.CreateMetadataColumns(statement, metadataSourceID);
            foreach (DSIMetadataColumn col in m_Columns)
            {
                SelectColumns.Add(col);
            }

            IDriver driver = statement.Connection.Environment.Driver;
            // Value 1 means this result set re-checks every row against the filters itself; any
            // other value trusts the metadata source to have filtered already.
            uint filteringOption = (uint)driver.GetProperty(DriverPropertyKey.DSI_FILTER_METADATA_SOURCE);
            m_PerformFiltering = (1 == filteringOption) ? true : false;
        }

        //=======================================================================
        // Properties
        //=======================================================================

        /// <summary>
        /// The log writer.
        /// </summary>
        private ILogger Log { get; set; }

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
        public long RowCount
        {
            // -1 reports the row count as unknown, since rows are streamed from the metadata
            // source and possibly skipped by filtering.
            get { return -1; }
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
        public IList<IColumn> SelectColumns { get; private set; }

        //=======================================================================
        // Methods
        //=======================================================================

        /// <summary>
        /// <see cref="IResultSet.CloseCursor"/>.
        /// </summary>
        public void CloseCursor()
        {
            LogUtilities.LogFunctionEntrance(this.Log);
            m_MetadataSource.CloseCursor();
        }

        public virtual void Dispose()
        {
            m_MetadataSource.Dispose();
        }

        /// <summary>
        /// <see cref="IResultSet.GetData"/>.
        /// </summary>
        public bool GetData(int column, long offset, long maxSize, out object out_data)
        {
            LogUtilities.LogFunctionEntrance(this.Log, column, offset, maxSize, "out_data");

            // Only the upper bound is checked; a negative column index reaches the list indexer
            // and throws its own exception.
            if (column >= m_Columns.Count)
            {
                LogUtilities.LogError(this.Log, Resources.INVALID_COLUMN_NUM + column);
                throw ExceptionBuilder.CreateException(Resources.INVALID_COLUMN_NUM + column);
            }

            // Columns flagged IsNull never touch the metadata source and always report no more
            // data.
            if (m_Columns[column].IsNull)
            {
                out_data = null;
                return false;
            }

            MetadataSourceColumnTag columnTag = m_Columns[column].Tag;
            bool moreData = m_MetadataSource.GetMetadata(columnTag, offset, maxSize, out out_data);

            //If we are ODBC2, convert the data type int correct for ODBC2
            if (m_isODBC2 && MetadataSourceColumnTag.DATA_TYPE == columnTag)
            {
                // The unboxing cast assumes DATA_TYPE is delivered as a short; codes other than
                // 91, 92 and 93 pass through unchanged.
                switch ((short)out_data)
                {
                    case 91: // SQL_TYPE_DATE
                        out_data = (short)9; // SQL_DATE
                        break;
                    case 92: // SQL_TYPE_TIME
                        out_data = (short)10; // SQL_TIME
                        break;
                    case 93: // SQL_TYPE_TIMESTAMP
                        out_data = (short)11; // SQL_TIMESTAMP
                        break;
                }
            }

            return moreData;
        }

        /// <summary>
        /// <see cref="IResultSet.Move"/>.
        /// </summary>
        public bool Move(MoveDirection direction, long offset)
        {
            LogUtilities.LogFunctionEntrance(this.Log, direction, offset);

            // Only forward movement is supported, and the offset argument is ignored.
            if (MoveDirection.Next != direction)
            {
                LogUtilities.LogError(this.Log, Resources.DIRECTION_NOT_SUPPORTED);
                throw ExceptionBuilder.CreateException(Resources.DIRECTION_NOT_SUPPORTED);
            }

            //No need to check filters if we didn't push filtering down to the metadata source.
            if (false == m_PerformFiltering)
            {
                return m_MetadataSource.MoveToNextRow();
            }

            // Rows failing any filter are skipped, so one Move can advance the metadata source
            // several times; false means the source ran out of rows.
            while (m_MetadataSource.MoveToNextRow())
            {
                if (CheckRow())
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// <see cref="IResultSet.SetCursorType"/>.
        /// </summary>
        public void SetCursorType(CursorType cursorType)
        {
            LogUtilities.LogFunctionEntrance(this.Log, cursorType);

            if (CursorType.ForwardOnly != cursorType)
            {
                LogUtilities.LogError(this.Log, Resources.CURSOR_TYPE_NOT_SUPPORTED);
                throw ExceptionBuilder.CreateException(Resources.CURSOR_TYPE_NOT_SUPPORTED);
            }
        }

        /// <summary>
        /// <see cref="IResult.SetFetchRowsetSize"/>.
        /// </summary>
        public void SetFetchRowsetSize(uint rowsetSize)
        {
            // no-op; ODBC requires support always.
        }

        //=======================================================================
        // Private Methods
        //=======================================================================

        /// <summary>
        /// Apply filters to current row.
        /// </summary>
        private bool CheckRow()
        {
            // Filters are ANDed: the first one that rejects the row stops the loop, and an empty
            // filter list accepts every row.
            object filterData = null;
            foreach (IFilter filter in m_Filters)
            {
                // Reads the whole value (offset 0, maxSize -1) for comparison; the return value is
                // ignored because the full value is expected in one call.
                m_MetadataSource.GetMetadata(filter.Column, 0, -1, out filterData);
                if (!filter.Filter(filterData))
                {
                    return false;
                }
            }

            return true;
        }
    }
}
