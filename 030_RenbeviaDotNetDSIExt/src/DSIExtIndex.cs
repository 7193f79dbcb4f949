using System;
using System.Collections.Generic;
using System.Linq;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.DataEngine;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// A wrapper class for implementing an index in an IDataSource.
    /// </summary>
    public abstract class DSIExtIndex
    {
        /// <summary>
        /// Returns an IBookmarkComparator object.
        /// If the derived implementation does not support table bookmarks,
        /// this method can throw an exception.
        /// Possible exceptions: InvalidOperationException
        /// </summary>
        public abstract IBookmarkComparator BookmarkComparator
        {
            // Implementations without bookmark support may throw InvalidOperationException. Check
            // SupportsTableBookmarks first.
            get;
        }

        /// <summary>
        /// Gets and sets this index’s IUseableIndexMetadata object.
        /// </summary>
        /// <remarks>The IndexMetadata property does not consume the object;
        /// rather, it should be cloned to a new instance when TDSXS returns it,
        /// acting much like a copy constructor. This makes the C#
        /// implementation behave like one that is written in C++.</remarks>
        public abstract IUseableIndexMetadata IndexMetadata { get; set; }

        /// <summary>
        /// Gets and sets the columns that this index can supply data for.
        /// </summary>
        public abstract List<IColumn> IncludedColumns { get; set; }

        /// <summary>
        /// Gets and sets the columns that this index is keyed on.
        /// </summary>
        public abstract List<IColumn> IndexedColumns { get; set; }

        /// <summary>
        /// Returns whether this index implements table bookmarks.
        /// </summary>
        public abstract bool SupportsTableBookmarks { get; }

        /// <summary>
        /// Whether this index maintains order.
        /// </summary>
        public abstract bool MaintainsOrder { get; }

        /// <summary>
        /// Opens a non-opened index.
        /// </summary>
        public abstract void Open();

        /// <summary>
        /// Closes an opened index.
        /// </summary>
        public abstract void Close();

        /// <summary>
        /// This is called by TDSXS after a cursor of the index has fetched
        /// data to perform a DML delete operation.
        /// This function should use index metadata to find
        /// the appropriate index entry and delete it, such that future calls to
        /// GetData get data from the next (or previous) entry in the result
        /// set.
        /// </summary>
        public abstract void DeleteRow();

        /// <summary>
        /// Tells the cursor to navigate to the next result row in the index.
        /// </summary>
        /// <returns>true if the next result row exists; false otherwise.</returns>
        public abstract bool MoveToNextRow();

        /// <summary>
        /// Gets the data from the requested column of the current row, beginning
        /// at an offset from the start of the column, and copies up to a number
        /// of bytes as the maximum data size.
        /// </summary>
        /// <param name="column">The index of the column to fetch data for.</param>
        /// <param name="offset">The offset from the start of the column at which
        /// to fetch data.</param>
        /// <param name="maxSize">The maximum number of bytes of data to return.</param>
        /// <param name="out_data">If this method returns true, the requested
        /// data. Null if the data is NULL. Must not be set if this method returns
        /// false.</param>
        /// <returns>true if any data was retrieved, false if there is no more
        /// data to retrieve.</returns>
        public abstract bool GetData(int column, long offset, long maxSize,
            out object out_data);

        /// <summary>
        /// Writes column values to a row
        /// </summary>
        /// <param name="columnIndex">The index of the column to write.</param>
        /// <param name="data">The value to write.</param>
        /// <param name="offset">The offset at which to write the data.</param>
        /// <param name="isDefault">Whether the column default is written.</param>
        /// <returns>true on success; false on failure, such as an error that
        /// just happened,
        /// or data having been already written to the row.</returns>
        public abstract bool WriteData(int columnIndex, object data,
            long offset, bool isDefault);

        /// <summary>
        /// Initializes the index so that the cursor begins before the first row
        /// of the data.
        /// </summary>
        public abstract void Reset();

        /// <summary>
        /// Positions the cursor to seek for well-known index entries, such as
        /// the first or last entry in the index.
        /// </summary>
        /// <param name="seekCondition">An object used to perform the seek, such
        /// as the IDataSourceIndexEndSeekCondition object.</param>
        /// <remarks>The Index object’s Seek function is called many times by
        /// TDSXS, so getting new seek condition objects with each call can impact
        /// DataSource performance.</remarks>
        public abstract void Seek(DSIExtSeekCondition seekCondition);

        /// <summary>
        /// Table bookmark. This returns the TableBookmark from the index data if
        /// the index supports table bookmarks.
        /// </summary>
        /// <exception cref="NotImplementedException">The index does not support
        /// table bookmarks.</exception>
        public List<byte> TableBookmark
        {
            // The base always throws, whatever SupportsTableBookmarks says. This property is not
            // virtual, so derived classes can only hide it with new.
            get
            {
                // Thrown on every read.
                throw new NotImplementedException("Bookmarks not supported.");
            }
        }

        /// <summary>
        /// Called when an insert, update or delete has completed, or when your
        /// code can detect that a bulk operation has completed.
        /// </summary>
        /// <returns> Return the results set containing generated column
        ///           values, or null. </returns>
        public virtual IResultSet OnFinishDMLBatch()
        {
            // The default reports no generated values.
            return null;
        }

        /// <summary>
        /// Called at the end of WriteData() or DeleteRow() after any type of
        /// update — insert, update, or delete.
        /// Your code can detect the completion of an update by extending this
        /// virtual function.
        /// </summary>
        public virtual void OnFinishRowUpdate()
        {
        }

        /// <summary>
        /// Called when a number of inserts, updates or deletes on the result
        /// set are imminent.
        /// Your code can prepare for them by extending this virtual function.
        /// </summary>
        /// <param name="dmlType">Type of the DML (DML_INSERT, DML_DELETE,
        /// DML_UPDATE).</param>
        /// <param name="numAffectedRows">Number of rows that will be affected.
        /// 0 to disable bulk optimization.</param>
        /// <param name="generatedColumns">List of result set column indexes
        /// for which to return generated values,
        ///                               or null if none.</param>
        /// <remarks>
        /// Defaults to an empty method of the DataSource ignoring
        /// this call.
        /// </remarks>
        public virtual void OnStartDMLBatch(DSIExtDMLType dmlType,
            long numAffectedRows, IList<int> generatedColumns)
        {
            // Only a null generatedColumns is accepted. Even an empty list counts as a request for
            // generated values and throws. An override must not call the base if it supports
            // generated columns.
            if (generatedColumns != null) 
            {
                // The message comes from the DotNetDSI resources, not from this assembly's
                // Resources.
                throw new Exception(
                    Resources.FUNC_NOT_SUPPORTED);
            }
        }

        /// <summary>
        /// Called before an INSERT, UPDATE or DELETE has executed.
        /// </summary>
        public virtual void OnStartRowUpdate()
        {
        }
    }
}
