/*
 * Translates a SQL LIKE pattern into an anchored regular expression at construction and matches
 * string data against it, building the compiled Regex on the first Filter call that gets non-null
 * data. A null pattern matches everything, while null data fails any real pattern. The escape
 * string may span several characters but cannot be '%' or '_'.
 */
using System;
using System.Text;
using System.Text.RegularExpressions;

using Renbevia.DotNetDSI.DataEngine;

namespace Renbevia.DotNetDSI.DataEngine.Filters
{
    /// <summary>
    /// Filter relying on wilde chars
    /// </summary>
    class StringPatternFilter : IFilter
    {
        private Regex m_ValueAsRegex;       // Built on demand
        private string m_ValueAsRegexStr;
        
        internal StringPatternFilter(MetadataSourceColumnTag column, object value, string escapeChar)
        {
            Column = column;
            HasPatternFilter = false;
            if (value != null)
            {
                // Conversion runs eagerly, so a wildcard escape character throws from the
                // constructor rather than from Filter.
                m_ValueAsRegexStr = ConvertToRegexString((string)value, escapeChar);
            }
        }

        public MetadataSourceColumnTag Column { get; private set; }

        public bool HasPatternFilter { get; private set; }

        public bool Filter(object data)
        {
            if (m_ValueAsRegexStr == null)
            {
                return true;
            }
            
            if (null == data)
            {
                return false;
            } 
            
            if (m_ValueAsRegex == null)
            {
                m_ValueAsRegex = new Regex(m_ValueAsRegexStr, RegexOptions.Compiled);
            }

            return m_ValueAsRegex.IsMatch((string) data);
        }

        private string ConvertToRegexString(string value, string escapeChar)
        {
            // '%' => any sequence of chars, '_' => any single char

            // Escape char is used to provide literal meaning for '%' and '_' 
            // they don't have a meaning by themselves!
            if(escapeChar.Equals("%") || escapeChar.Equals("_"))
            {
                throw ExceptionBuilder.CreateException("Invalid ESCAPE character. Escape character cannot be a wild card character '%' or '_'.");
            }

            StringBuilder regexStr = new StringBuilder("^");
            for (int i = 0; i < value.Length; i++)
            {
                char nowChar = value[i];

                // The escape is matched as a whole substring at position i; an empty escape string
                // turns escaping off entirely.
                if (escapeChar.Length > 0 && String.Compare(escapeChar, 0, value, i, escapeChar.Length) == 0)
                {
                    // found an escapeChar, take following char literally
                    i += (escapeChar.Length - 1);

                    // i now sits on the escape's last character, so nextCharIndex is the first
                    // character after it; with escape '!' in 'a!%b', i stays 1 and nextChar is
                    // '%'.
                    int nextCharIndex = i + 1;
                    char nextChar = (char)0;

                    if (nextCharIndex < value.Length)
                    {
                        nextChar = value[nextCharIndex];
                    }
                    else
                    {
                        // escape char at end of pattern must be escaped
                        regexStr.Append(Regex.Escape(escapeChar));
                        // A trailing escape is emitted as a literal and ends the scan.
                        break;
                    }

                    // A doubled escape emits one literal escape and skips both copies; with '!'
                    // the pattern '!!' becomes ^!$.
                    if (String.Compare(escapeChar, 0, value, nextCharIndex, escapeChar.Length) == 0)
                    {
                        regexStr.Append(Regex.Escape(escapeChar));
                        i += escapeChar.Length;
                    }
                    else if (nextChar == '%' || nextChar == '_')
                    {
                        // '%' and '_' are not regex metacharacters, so appending them bare keeps
                        // them literal; 'a!%b' becomes ^a%b$.
                        regexStr.Append(nextChar);
                        i++;
                    }
                    else
                    {
                        // unexpected char, escapeChar is a literal in pattern
                        regexStr.Append(Regex.Escape(escapeChar));
                    }
                }
                else if ('_' == nowChar)
                {
                    regexStr.Append('.');
                }
                else if ('%' == nowChar)
                {
                    regexStr.Append(".*");
                }
                else
                {
                    // Every other character is regex-escaped so characters such as '.' or '(' in
                    // the pattern stay literal.
                    regexStr.Append(Regex.Escape(nowChar.ToString()));
                }
            }
            // The anchors force a whole-value match, so 'ab%' becomes ^ab.*$ and rejects 'xab'.
            return regexStr.Append("$").ToString();
        }
    }
}
