/*
 * Defines a column condition that carries no value, only the COLUMN_CONDITION_IS_NOT_NULL type
 * tag.
 */
namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Callers recognize it through ConditionType, since all three GetAs methods fall through to
    /// the base and throw InvalidOperationException.
    /// </summary>
    public class DSIExtColumnNotNullCondition : DSIExtColumnCondition
    {
        #region Constructors.

        /// <summary>
        /// Constructor for the DSIExtColumnNotNullCondition class.
        /// </summary>
        public DSIExtColumnNotNullCondition()
            : base(DSIExtColumnConditionType.COLUMN_CONDITION_IS_NOT_NULL)
        {
        }

        #endregion
    }
}
