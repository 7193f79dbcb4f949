using System;
using System.Collections.Generic;
using System.Linq;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Condition that the column value must be one of the key values in KeyData.
    /// </summary>
    public class DSIExtColumnInSetCondition : DSIExtColumnCondition
    {
        #region Fields

        private List<object> m_segments;
        #endregion

        #region Constructors.
        /// <summary>
        /// Constructor for the DSIExtColumnInSetCondition class.
        /// </summary>
        public DSIExtColumnInSetCondition()
            : base(DSIExtColumnConditionType.COLUMN_CONDITION_IS_IN_SET)
        {
        }

        /// <summary>
        /// Constructor for the DSIExtColumnInSetCondition class.
        /// </summary>
        /// <param name="segments">The key values of this set condition.</param>
        public DSIExtColumnInSetCondition(List<object> segments)
            : base(DSIExtColumnConditionType.COLUMN_CONDITION_IS_IN_SET)
        {
            // An empty set is rejected. A null list throws NullReferenceException here, before
            // this check can run.
            if (segments.Count <= 0)
            {
                throw new ArgumentOutOfRangeException();
            }
            // The caller's list is stored, not copied, so later changes to it show through
            // KeyData.
            m_segments = segments as List<object>;
        }
        #endregion Constructors.

        #region Properties

        /// <summary>
        /// Returns this as an DSIExtColumnInSetCondition object.
        /// </summary>
        /// <returns>An DSIExtColumnInSetCondition object.</returns>
        public override DSIExtColumnInSetCondition GetAsColumnInSet()
        {
            // Returns the same instance, not a copy.
            return this;
        }

        /// <summary>
        /// The key value of this set condition.
        /// </summary>
        public List<object> KeyData
        {
            // The parameterless constructor leaves this null until the setter is used.
            get
            {
                return m_segments;
            }
            set
            {
                // The setter does not check for an empty or null list, unlike the constructor.
                m_segments = value;
            }
        }
        #endregion Properties
    }
}
