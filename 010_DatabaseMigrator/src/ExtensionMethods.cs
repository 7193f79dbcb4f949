/*
 * String helpers for building SQL text: positional string.Format filling, doubling single quotes
 * inside literals, and bracket-quoting identifiers with any ] doubled and null treated as empty.
 */
using System.Diagnostics.CodeAnalysis;

namespace DatabaseMigrator
{
	internal static class ExtensionMethods
	{
		internal static string Fill(this string s, params string[] args)
		{
			return string.Format(s, args);
		}

		internal static string EscapeSqlLiteral(this string s)
		{
			return s == null ? null : s.Replace("'", "''");
		}

		internal static string QuoteSqlIdentifier(this string s)
		{
			return "[" + (s ?? string.Empty).Replace("]", "]]") + "]";
		}
	}
}
