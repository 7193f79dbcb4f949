/*
 * Matches column values equal to a filter string whose trailing spaces are trimmed once at
 * construction; a null filter value lets every row through.
 */
namespace Renbevia.DotNetDSI.DataEngine.Filters
{
    /// <summary>
    /// String filter <br/>
    /// Used for filtering string data
    /// </summary>
    class StringFilter : IFilter
    {
        private readonly string m_Value;
        internal StringFilter(MetadataSourceColumnTag column, object value)
        {
            Column = column;
            if (value != null)
            {
                m_Value = ((string) value).TrimEnd(' ');
            }
        }

        public MetadataSourceColumnTag Column { get; private set; }

        public bool Filter(object data)
        {
            if (m_Value == null)
            {
                return true;
            }
            // The comparison is ordinal and case-sensitive; non-string data becomes null and
            // fails, and data that keeps its own trailing spaces never matches.
            return m_Value.Equals(data as string);
        }
    }
}
