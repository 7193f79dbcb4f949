namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Condition that the column value lies between a minimum and a maximum. Each end can be open
    /// or closed on its own.
    /// </summary>
    public class DSIExtColumnRangeCondition : DSIExtColumnCondition
    {
        #region Fields

        /**
         * @brief Whether the minimum value is >= or > minValue, depending on if
         * it is a closed or open range end point.
         */
        private DSIExtRangeEndpointType m_minType;

        /**
         * @brief Whether the maximum value is <= or < maxValue, depending on if
         * it is a closed or open range end point.
         */
        private DSIExtRangeEndpointType m_maxType;

        /**
         * @brief The minimum value in the range.
         */
        private object m_minValue;

        /**
         * @brief The maximum value in the range.
         */
        private object m_maxValue;
        #endregion

        #region Constructors.

        /// <summary>
        /// Constructor for the DSIExtColumnRangeCondition class.
        /// </summary>
        public DSIExtColumnRangeCondition(
            DSIExtRangeEndpointType minType, 
            DSIExtRangeEndpointType maxType)
            : base(DSIExtColumnConditionType.COLUMN_CONDITION_IS_IN_RANGE)
        {
            // With this constructor both bound values stay null until MinimumSegment and
            // MaximumSegment are set.
            m_minType = minType;
            m_maxType = maxType;
        }

        /// <summary>
        /// Constructor for the DSIExtColumnRangeCondition class.
        /// </summary>
        public DSIExtColumnRangeCondition(
            DSIExtRangeEndpointType minType,
            DSIExtRangeEndpointType maxType,
            object minValue,
            object maxValue)
            : base(DSIExtColumnConditionType.COLUMN_CONDITION_IS_IN_RANGE)
        {
            // The bounds are taken as given. Nothing checks that minValue is not greater than
            // maxValue, or that their types match.
            m_minType = minType;
            m_maxType = maxType;
            m_minValue = minValue;
            m_maxValue = maxValue;
        }
        #endregion Constructors.

        #region Properties.

        /// <summary>
        /// Returns this as an DSIExtColumnRangeCondition object.
        /// </summary>
        /// <returns>An DSIExtColumnRangeCondition object.</returns>
        public override DSIExtColumnRangeCondition GetAsColumnRange()
        {
            // Returns the same instance, not a copy.
            return this;
        }

        /// <summary>
        /// The maximum value in the range.
        /// </summary>
        public object MaximumSegment
        {
            get
            {
                // A null here is simply whatever was stored. This class gives it no special
                // meaning.
                return m_maxValue;
            }
            set
            {
                // Settable after construction, so a condition object can be reused across seeks.
                m_maxValue = value;
            }
        }

        /// <summary>
        /// The minimum value in the range.
        /// </summary>
        public object MinimumSegment
        {
            get
            {
                return m_minValue;
            }
            set
            {
                // Settable after construction, so a condition object can be reused across seeks.
                m_minValue = value;
            }
        }

        /// <summary>
        /// Whether the maximum value is &lt;= or &lt; maxValue, depending on 
        /// if it is a closed or open range end point.
        /// </summary>
        public DSIExtRangeEndpointType MaximumType
        {
            get
            {
                return m_maxType;
            }
            set
            {
                // Changing this changes whether MaximumSegment itself is included.
                m_maxType = value;
            }
        }

        /// <summary>
        /// Whether the minimum value is &gt;= or &gt; minValue, depending on 
        /// if it is a closed or open range end point.
        /// </summary>
        public DSIExtRangeEndpointType MinimumType
        {
            get
            {
                return m_minType;
            }
            set
            {
                // Changing this changes whether MinimumSegment itself is included.
                m_minType = value;
            }
        }
        #endregion Properties.
    }
}
