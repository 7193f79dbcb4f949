using System;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Condition that the column value starts with a given string. It suits string-lookup indexes.
    /// </summary>
    public class DSIExtColumnPrefixCondition : DSIExtColumnCondition
    {
        #region Fields

        private string m_prefix;

        #endregion

        #region Constructors.
        /// <summary>
        /// Constructor for the DSIExtColumnPrefixCondition class.
        /// </summary>
        /// <param name="prefix">The prefix of the key value.</param>
        public DSIExtColumnPrefixCondition(string prefix)
            : base(DSIExtColumnConditionType.COLUMN_CONDITION_HAS_PREFIX)
        {
            // Both null and "" are rejected, so Prefix is never empty.
            if(string.IsNullOrEmpty(prefix))
            {
               // This is thrown for an empty string too, not only for null.
               throw new ArgumentNullException();
            }
            // Stored without trimming or case folding. How it is matched is left to the index.
            m_prefix = prefix;
        }
        #endregion Constructors.

        #region Properties

        /// <summary>
        /// Returns this as an DSIExtColumnPrefixCondition object.
        /// </summary>
        /// <returns>An DSIExtColumnPrefixCondition object.</returns>
        public override DSIExtColumnPrefixCondition GetAsColumnPrefix()
        {
            // Returns the same instance, not a copy.
            return this;
        }

        /// <summary>
        /// the prefix string of key value
        /// </summary>
        public string Prefix
        {
            get
            {
                return m_prefix;
            }
        }


        #endregion Properties
    }
}
