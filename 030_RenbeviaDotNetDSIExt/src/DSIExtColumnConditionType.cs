namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// The kinds of conditions that can be placed on an index column.
    /// </summary>
    public enum DSIExtColumnConditionType : short
    {
        /// <summary>
        /// Values start at 1, so default(DSIExtColumnConditionType), which is 0, matches none of
        /// these members.
        /// </summary>
        COLUMN_CONDITION_IS_NOT_NULL = 1,
        COLUMN_CONDITION_IS_IN_RANGE = 2,
        COLUMN_CONDITION_IS_IN_SET = 3,
        COLUMN_CONDITION_HAS_PREFIX = 4,
        COLUMN_CONDITION_MINIMUM = 5,
        COLUMN_CONDITION_MAXIMUM = 6,
        /// <summary>
        /// Marks a condition with no usable type. No condition class in this assembly uses it.
        /// </summary>
        COLUMN_CONDITION_INVALID = 7
    }
}
