using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// A metadata source that provides the table types supported by the driver.
    /// </summary>
    /// <remarks>
    /// <para>This class exists to provide the table type only classification to metadata
    /// consumers, since it's not realistically feasible to code drivers to support it,
    /// since any driver would just make a call to our infrastructure to build this
    /// data set.  So, it is built-in to the DotNetDSI, so you don't have to do it.</para>
    /// <para>How to use this class: you don't use it.
    /// Just override <see cref="IDriver.CreateMetadataSource"/> so that it delegates
    /// to this if it is asked to create a <see cref="MetadataSourceID.TableTypeOnly"/> metadata
    /// source.  At that point you have completed this feature.</para>
    /// </remarks>
    public class DSITableTypeOnlyMetadataSource : IMetadataSource
    {
        /// <summary>
        /// Whether we are attempting to fetch data.  Becomes True after <see cref="MoveToNextRow"/>
        /// is called for the first time.
        /// </summary>
        private bool m_IsFetching;

        /// <summary>
        /// Index of the current row.
        /// </summary>
        private int m_Current;

        /// <summary>
        /// The table types to return data for.
        /// </summary>
        private readonly IList<string> m_TableTypes = new List<string>();

        /// <summary>
        /// Create the metadata source to return the default supported table types, which are:
        /// <para>&#160;&#160;-<c>TABLE</c></para>
        /// <para>&#160;&#160;-<c>VIEW</c></para>
        /// <para>&#160;&#160;-<c>SYSTEM TABLE</c></para>
        /// </summary>
        /// <param name="log">Where to write log messages.</param>
        public DSITableTypeOnlyMetadataSource(ILogger log)
        {
            LogUtilities.LogFunctionEntrance(log, log);

            this.Log = log;

            // Default types in alphabetical order; rows are returned in list order.
            m_TableTypes.Add("SYSTEM TABLE");
            m_TableTypes.Add("TABLE");
            m_TableTypes.Add("VIEW");
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="log">Where to write log messages.</param>
        /// <param name="tableTypes">The table type values to return.</param>
        public DSITableTypeOnlyMetadataSource(ILogger log, IList<string> tableTypes)
        {
            LogUtilities.LogFunctionEntrance(log, log, tableTypes);

            Utilities.NullCheck("tableTypes", tableTypes);

            this.Log = log;
            // The caller's list is stored by reference, so later changes to it show up in the
            // returned rows.
            m_TableTypes = tableTypes;
        }

        //=======================================================================
        // Properties
        //=======================================================================

        private ILogger Log { get; set; }

        //=======================================================================
        // Methods
        //=======================================================================

        /// <summary>
        /// <see cref="IMetadataSource.CloseCursor"/>.
        /// </summary>
        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
        public void CloseCursor()
        {
            LogUtilities.LogFunctionEntrance(this.Log);
            m_IsFetching = false;
        }

        /// <summary>
        /// <see cref="IDisposable.Dispose"/>.
        /// </summary>
        public virtual void Dispose()
        {
            CloseCursor();
        }

        /// <summary>
        /// <see cref="IMetadataSource.GetMetadata"/>.
        /// </summary>
        public bool GetMetadata(MetadataSourceColumnTag columnTag, long offset, long maxSize, out object out_data)
        {
            LogUtilities.LogFunctionEntrance(this.Log, columnTag, offset, maxSize, "out_data");

            if (MetadataSourceColumnTag.TABLE_TYPE == columnTag)
            {
                // Valid only while positioned on a row; calling before the first MoveToNextRow
                // reads index 0, and after the end reads past the list and throws.
                out_data = m_TableTypes[m_Current];
                return false;
            }

            out_data = null;
            return false;
        }

        /// <summary>
        /// <see cref="IMetadataSource.MoveToNextRow"/>.
        /// </summary>
        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
        public bool MoveToNextRow()
        {
            LogUtilities.LogFunctionEntrance(this.Log);

            // The first call after construction or CloseCursor restarts at row 0; later calls
            // advance one row.
            if (m_IsFetching)
            {
                m_Current++;
            }
            else
            {
                m_IsFetching = true;
                m_Current = 0;
            }

            // With an empty list the first call already returns false.
            return m_Current < m_TableTypes.Count;
        }
    }
}
