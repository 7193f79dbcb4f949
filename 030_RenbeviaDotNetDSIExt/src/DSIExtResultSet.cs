using System;
using System.Collections.Generic;
using System.Linq;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.DataEngine;
using Renbevia.DotNetDSIExt.Properties;


namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Base for table results. It reports RESULTTYPE_RESULTSET and makes every write operation
    /// throw unless it is overridden.
    /// </summary>
    public abstract class DSIExtResultSet : IResultSet
    {
        #region IResult Methods

        /// <summary>
        /// Returns the kind of result the result is to a given expression tree.
        /// </summary>
        public ResultType ResultType
        {
            get
            {
                // Fixed, because every subclass is a row-producing result set.
                return ResultType.ResultSet;
            }
        }
        #endregion IResult Methods

        #region IResultSet Methods
        
        /// <summary>
        /// Appends a new row.
        /// </summary>
        /// <override>Only override when you implement update.</override>
        public virtual void AppendRow()
        {
            // Read-only by default. Override it to support INSERT.
            throw new Exception(Resources.INVALID_FUNC_CALL);
        }

        /// <summary>
        /// Closes the cursor so subsequent calls to Move begin at the start of
        /// the result set.
        /// </summary> 
        public abstract void CloseCursor();

        /// <summary>
        /// Every subclass must decide its own cleanup.
        /// </summary>
        public abstract void Dispose();

        /// <summary>
        /// Deletes the current row.
        /// </summary>
        /// <override>Only override when you implement update.</override>
        public virtual void DeleteRow()
        {
            // Read-only by default. Override it to support DELETE.
            throw new Exception(Resources.INVALID_FUNC_CALL);
        }

        /// <summary>
        /// Gets the data from the requested result column of the row under the
        /// cursor, beginning at an offset from the start of the column, and
        /// copies up to a number of bytes as the maximum data size.
        /// </summary>
        public abstract bool GetData(int column, long offset, long maxSize,
            out object out_data);

        /// <summary>
        /// Returns the name of the catalog of the table from which this result
        /// set is read. If the result set is read from multiple tables, returns
        /// an empty string.
        /// </summary>
        public abstract string CatalogName
        {
            get;
        }

        /// <summary>
        /// Returns the number of rows in the result set.
        /// </summary>
        public abstract long RowCount
        {
            get;
        }

        /// <summary>
        /// Returns the name of the schema of the table from which this result
        /// set is read. 
        /// If the result set is read from multiple tables, returns an empty
        /// string.
        /// </summary>
        public abstract string SchemaName
        {
            get;
        }

        /// <summary>
        /// Returns the name of the table from which this result set is read.
        /// If the result set is read from multiple tables, returns an empty
        /// string.
        /// </summary>
        public abstract string TableName
        {
            get;
        }

        /// <summary>
        /// Returns the columns that are in the SELECT list of the statement
        /// that generated this result.
        /// </summary>
        public abstract IList<IColumn> SelectColumns
        {
            get;
        }

        /// <summary>
        /// Called when an insert, update or delete has completed, or when your
        /// code can detect that a bulk operation has completed.
        /// </summary>
        /// <override>Only override virtual method when you implement update.</override>
        /// <returns> Return the results set containing generated column
        ///           values, or null. </returns>
        public virtual IResultSet OnFinishDMLBatch()
        {
            // The default reports no generated values.
            return null;
        }

        /// <summary>
        /// Called at the end of WriteData() or DeleteRow() after any type of
        /// update — insert, update, or delete.  Your code can detect
        /// the completion of an update by extending this virtual function.
        /// </summary>
        /// <override>Only override virtual method when you implement update.</override>
        public virtual void OnFinishRowUpdate()
        {
        }

        /// <summary>
        /// Called when a number of inserts, updates or deletes on the result set
        /// are imminent.  Your code can prepare for them by extending this
        /// virtual function.
        /// </summary>
        /// <param name="dmlType">Type of the DML (DML_INSERT, DML_DELETE,
        /// DML_UPDATE).</param>
        /// <param name="numAffectedRows">Number of rows that will be affected.
        /// 0 to disable bulk optimization.</param>
        /// <param name="generatedColumns">List of result set column indexes
        /// for which to return generated values,
        /// or null if none.</param>
        /// <remarks>
        /// Defaults to an empty method of the DataSource
        /// ignoring this call.
        /// </remarks>
        /// <override>Only override virtual method when you implement update.</override>
        public virtual void OnStartDMLBatch(DSIExtDMLType dmlType,
            long numAffectedRows, IList<int> generatedColumns)
        {
            // Only a null generatedColumns is accepted. An empty list still throws.
            if (generatedColumns != null) 
            {
                // Uses the DotNetDSI Resources, not this assembly's class of the same name, hence
                // the fully qualified name.
                throw new Exception(Renbevia.DotNetDSI.Properties.Resources.FUNC_NOT_SUPPORTED);
            }
        }

        /// <summary>
        /// Called before an INSERT, UPDATE or DELETE has executed.
        /// </summary>
        /// <override>Only override virtual method when you implement update.</override>
        public virtual void OnStartRowUpdate()
        {
        }

        /// <summary>
        /// Subclasses return the index metadata list for this table. DSIExtIndexMetadataList is one
        /// implementation.
        /// </summary>
        public abstract IIndexMetadataList Indexes
        {
            get;
        }

        /// <summary>
        /// Returns false when no row is at the new position.
        /// </summary>
        public abstract bool Move(MoveDirection direction, long offset);

        public abstract void Reset();

        /// <summary>
        /// For use when a DSI knows how big it wants its fetch rows to be; DSII will select this
        /// value such that (FetchRowsetSize * QueryRowWidth) &lt; query block size,
        /// where the latter is specified using the PerPreparedExecute() method of the DSI's
        /// DataEngineSupports class; the query block size defaults to 65536, but may be
        /// explicitly specified by the DSI instead. (If the DSI specifies its own value for
        /// this call, clients may still "undo" it by calling SQLSetStmtAttr(.., SQL_ROWSET_SIZE, &lt;other_value&gt;).
        /// </summary>
        /// <param name="rowsetSize"></param>
        public virtual void SetFetchRowsetSize(uint rowsetSize)
        {
        }

        public abstract void SetCursorType(CursorType cursorType);

        /// <summary>
        /// Returns the index cursor for the requested metadata. The two flags say whether row order
        /// and bookmarks are required.
        /// </summary>
        public abstract DSIExtIndex OpenIndex(IUseableIndexMetadata indexMeta, bool mustKeepOrder, bool mustSupplyBookmarks);

        /// <summary>
        /// This does no conversion from the sqlData parameter into what it
        /// probably needs to be, which may involve copying column defaults,
        /// ANSI string conversion, binary data conversion, and even DSI data
        /// type promotion in some cases.  DataSource users are encouraged to
        /// research DSIColumn::GetDefaultValue and DSIColumn::Convert()
        /// for help with these conversions.
        /// </summary>
        /// <param name="column"></param>
        /// <param name="sqlData"></param>
        /// <param name="offset"></param>
        /// <param name="isDefault"></param>
        /// <returns></returns>
        public virtual bool WriteData(int column, object sqlData, long offset, bool isDefault)
        {
            // Read-only by default. Override it to support INSERT or UPDATE.
            throw new Exception(Resources.INVALID_FUNC_CALL);
        }

        #endregion IResultSet Methods
    }
}
