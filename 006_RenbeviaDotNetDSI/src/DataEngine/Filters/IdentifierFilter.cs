using System;

namespace Renbevia.DotNetDSI.DataEngine.Filters
{
    /// <summary>
    /// Identifier filter.
    /// </summary>
    class IdentifierFilter : IFilter
    {
        private readonly string m_Value;
        internal IdentifierFilter(MetadataSourceColumnTag column, object value, string quoteChar)
        {
            Column = column;
            if (null != value)
            {
                m_Value = value.ToString();
                bool edgeCaseFlag = false;

                // Only the first pair of quote characters is used, and anything outside that pair
                // is dropped. For example, x"ab"y becomes ab.
                int startQuoteIndex = m_Value.IndexOf(quoteChar);
                if (-1 != startQuoteIndex)
                {
                    int endQuoteIndex = m_Value.IndexOf(quoteChar, startQuoteIndex + 1);
                    if(-1 != endQuoteIndex)
                    {
                        //Edge case- the table name is of the format "......abc@_pkx14.44_1_Strata_ ". We have to
                        //support such names to match what BI tools are expecting. The quote identification in this
                        //case will select "......abc@_pkx14.44_1_Strata_ " (with the space). Hence edgecaseflag is set
                        //to true to not trim the " " in this case.
                        edgeCaseFlag = true;
                        // Quoted content is kept exactly, including any trailing spaces, because
                        // only unquoted values are trimmed below.
                        m_Value = m_Value.Substring(startQuoteIndex + 1, endQuoteIndex - startQuoteIndex - 1);
                    }
                }

                // Some BI tools append a space to the table name for the SQL filter, so unquoted
                // values are trimmed before comparing.
                if(!edgeCaseFlag)
                {
                    m_Value = m_Value.TrimEnd(' ');
                }
            }
        }

        public MetadataSourceColumnTag Column { get; private set; }

        public bool Filter(object data)
        {
            if (m_Value == null)
            {
                // A null filter value matches every row.
                return true;
            }
            
            // The comparison ignores case, and non-string data becomes null and never matches.
            return m_Value.Equals(data as string, StringComparison.OrdinalIgnoreCase);
        }
    }
}
