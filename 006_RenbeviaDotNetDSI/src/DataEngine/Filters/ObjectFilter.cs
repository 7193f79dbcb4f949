namespace Renbevia.DotNetDSI.DataEngine.Filters
{
    /// <summary>
    /// Object filter
    /// </summary>
    class ObjectFilter : IFilter
    {
        private readonly object m_Value;

        internal ObjectFilter(MetadataSourceColumnTag column, object value)
        {
            Column = column;
            m_Value = value;
        }

        public MetadataSourceColumnTag Column { get; private set; }

        public bool Filter(object data)
        {
            if (m_Value == null)
            {
                return true;
            }
            // Special handling for the scope column
            if (MetadataSourceColumnTag.SCOPE == Column)
            {
                // A row without a scope is always accepted by the scope filter.
                if (data==null)
                    return true;        
                //Data type scope is same or larger than specified value is matched.
                return ((short)m_Value <= (short)data);
            }
            // Boxed values compare by type as well as value, so a boxed int 1 does not equal a
            // boxed short 1.
            return m_Value.Equals(data);
        }
    }
}
