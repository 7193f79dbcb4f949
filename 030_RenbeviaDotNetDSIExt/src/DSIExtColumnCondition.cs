using System;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Base for the per-column conditions used in a seek. Each subclass passes its fixed condition
    /// type to the constructor, so ConditionType always matches the concrete class.
    /// </summary>
    public abstract class DSIExtColumnCondition
    {
        #region Fields

        private DSIExtColumnConditionType m_type;

        #endregion

        #region Constructors.

        /// <summary>
        /// Constructor for the DSIExtColumnCondition class.
        /// </summary>
        /// <param name="type">The type of the column condition.</param>
        protected DSIExtColumnCondition(DSIExtColumnConditionType type)
        {
            // Set once here and never changed, because the class exposes no setter for it.
            m_type = type;
        }

        #endregion Constructors.

        #region Properties.

        /// <summary>
        /// Returns this as an DSIExtColumnInSetCondition object.
        /// </summary>
        /// <returns>An DSIExtColumnInSetCondition object.</returns>
        public virtual DSIExtColumnInSetCondition GetAsColumnInSet()
        {
            // Only DSIExtColumnInSetCondition overrides this. Check ConditionType before calling,
            // or this throws.
            throw new InvalidOperationException();
        }

        /// <summary>
        /// Returns this as an DSIExtColumnPrefixCondition object.
        /// </summary>
        /// <returns>An DSIExtColumnPrefixCondition object.</returns>
        public virtual DSIExtColumnPrefixCondition GetAsColumnPrefix()
        {
            // Only DSIExtColumnPrefixCondition overrides this. On any other condition the call
            // throws.
            throw new InvalidOperationException();
        }

        /// <summary>
        /// Returns this as an DSIExtColumnRangeCondition object.
        /// </summary>
        /// <returns>An DSIExtColumnRangeCondition object.</returns>
        public virtual DSIExtColumnRangeCondition GetAsColumnRange()
        {
            // Only DSIExtColumnRangeCondition overrides this. On any other condition the call
            // throws.
            throw new InvalidOperationException();
        }

        /// <summary>
        /// Read-only. Callers can switch on this value to pick the matching GetAs method.
        /// </summary>
        public DSIExtColumnConditionType ConditionType
        {
            get
            {
                return m_type;
            }
        }
        #endregion Properties.
    }
}
