using System.Collections.Generic;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Describes a set condition that the index positions its cursor on.
    /// 
    /// When the DataSource implements indexes, TDSXS can do a bookmark lookup
    /// on an index cursor or invoke the Seek() function on the index to position
    /// its cursor for query execution.
    /// 
    /// If the index is on one or more columns, the seek condition expresses a set of values for the left-most columns and a seek condition.  The remaining columns hold unknown values at the start of query execution but are evaluated later to provide the remainder of column values required for tuple execution.  For example, a character string lookup index is a single character column capable of performing a string lookup on string prefixes.
    /// </summary>
    public class DSIExtSeekCondition
    {
        #region Fields

        /// <summary>
        /// This is the seek condition for the last column.
        /// </summary>
        private DSIExtColumnCondition m_lastColumnCondition;

        /// <summary>
        /// These are the equality segments of the columns before the last one.
        /// </summary>
        private List<object> m_equalitySegments;
        #endregion

        #region Constructors
        /// <summary>
        /// Constructor for the IndexSeekCondition class, initializes all member variables to NULL.
        /// </summary>
        public DSIExtSeekCondition()
        {
        }

        /// <summary>
        /// Constructor for the IndexSeekCondition class, initializes all member variables with specified values.
        /// </summary>
        /// <param name="equalitySegments">The equality segments for the index.</param>
        public DSIExtSeekCondition(List<object> equalitySegments)
        {            
            // Only the equality segments are set, so HasLastColumnCondition is false.
            m_equalitySegments = equalitySegments;
        }

        /// <summary>
        /// Constructor for the IndexSeekCondition class, creates an IndexSeekCondition object.
        /// </summary>
        /// <param name="lastColumnCondition">The seek condition for the last column.</param>
        /// <param name="equalitySegments">The equality segments for the index.</param>
        public DSIExtSeekCondition(
            DSIExtColumnCondition lastColumnCondition,
            List<object> equalitySegments)
        {
            // Neither argument is copied or checked. Null means "no last-column condition" or "no
            // equality segments".
            m_lastColumnCondition = lastColumnCondition;
            m_equalitySegments = equalitySegments;
        }
        #endregion Constructors

        #region Properties.
        /// <summary>
        /// True if the last column condition is valid, false otherwise.
        /// </summary>
        public virtual bool HasLastColumnCondition
        {
            get
            {
                // Only null is tested. A condition of any type counts as present.
                return m_lastColumnCondition != null;
            }
        }

        /// <summary>
        /// The seek condition for the last column.
        /// </summary>
        public virtual DSIExtColumnCondition LastColumnCondition
        {
            get
            {
                return m_lastColumnCondition;
            }
            set
            {
                // Setting null turns HasLastColumnCondition to false.
                m_lastColumnCondition = value;
            }
        }

        /// <summary>
        /// The equlaity segments in the index seek condition.
        /// </summary>
        public virtual List<object> EqualitySegments
        {
            get
            {
                // Segment i matches the i-th leading index column. The last-column condition
                // applies to the column right after them.
                return m_equalitySegments;
            }
            set
            {
                m_equalitySegments = value;
            }
        }
        #endregion
    }
}
