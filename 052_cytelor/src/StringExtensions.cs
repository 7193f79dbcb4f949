/*
 * Adds string helpers for regex replacement, hex decoding, whitespace removal and file-name
 * cleanup.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace cytelor
{
    public static class StringExtensions
    {
        public static string Replace(this string source, Regex pattern, string replacement)
        {
            return pattern.Replace(source, replacement);
        }

        /// <summary>
        /// Reads two hex digits per byte, so "0aff" gives {0x0A, 0xFF}, and null gives an empty
        /// array. An odd length makes the last Substring throw, and a non-hex digit throws
        /// FormatException.
        /// </summary>
        public static byte[] FromHex(this string source)
        {
            if (source == null)
                return new byte[0];
            var r = new List<byte>();

            for (var i = 0; i < source.Length; i += 2)
                r.Add(Convert.ToByte(source.Substring(i, 2), 16));

            return r.ToArray();
        }

        public static string StripWhitespace(this string source)
        {
            return Regex.Replace(source, @"\s+", "").Trim();
        }

        /// <summary>
        /// Replaces each character that is invalid in file names on the current platform with '_',
        /// so "a/b" becomes "a_b".
        /// </summary>
        public static string MakeFileNameFriendly(this string s)
        {
            foreach (char c in System.IO.Path.GetInvalidFileNameChars())
            {
                s = s.Replace(c, '_');
            }

            return s;
        }
    }
}
