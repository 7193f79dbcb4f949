using System;

namespace Renbevia.DotNetDSI.DataEngine.Filters
{
    class StringListFilter : IFilter
    {
        private String[] m_Values;                   //values specified as filter
        private readonly string m_originalValue;        //Original value, will need it for translation
        
        internal StringListFilter(MetadataSourceColumnTag column, object value)
        {
            Column = column;
            if (value != null)
            {
                m_originalValue = (string) value;
            }
        }

        public MetadataSourceColumnTag Column { get; private set; }

        public bool Filter(object data)
        {
            if (m_originalValue == null)
            {
                //there is no value specified as filter, so no need to filter anything
                return true;
            }
            if (m_Values == null)
            {
                //The filter wasn't already parsed, so parse it now
                m_Values = m_originalValue.ToString().Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                for (int i = 0; i < m_Values.Length; i++ )
                {
                    m_Values[i] = m_Values[i].Trim();

                    // Values may be specified as 'A', 'B'
                    if (1 < m_Values[i].Length)
                    {
                        if (m_Values[i].StartsWith("'") 
                        && m_Values[i].EndsWith("'"))
                        {
                            // Only one pair of surrounding quotes is stripped. Commas inside
                            // quotes still split the list.
                            m_Values[i] = m_Values[i].Substring(1, m_Values[i].Length - 2);
                        }
                    }
                }
            }

            //Successfully parsed the filter, so now compare the values.
            string lhs = (string) data;
            foreach (String rhs in m_Values)
            {
                if (rhs.Equals(lhs, StringComparison.OrdinalIgnoreCase))
                {
                    return true;
                }
            }
            return false;
        }
    }
}
