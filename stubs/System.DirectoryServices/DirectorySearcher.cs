// Stand-in for System.DirectoryServices.DirectorySearcher: an LDAP filter (&, |, !, attr=value with * and \XX
// escapes) run over the subtree of an entry of the stand-in directory, sorted by one attribute.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace System.DirectoryServices
{
    public enum SortDirection
    {
        Ascending,
        Descending
    }

    public class SortOption
    {
        public SortOption()
        {
        }

        public SortOption(string propertyName, SortDirection direction)
        {
            PropertyName = propertyName;
            Direction = direction;
        }

        public string PropertyName { get; set; }

        public SortDirection Direction { get; set; }
    }

    public class DirectorySearcher
    {
        private readonly DirectoryEntry searchRoot;

        public DirectorySearcher(DirectoryEntry searchRoot)
        {
            this.searchRoot = searchRoot;
        }

        public string Filter { get; set; } = "(objectClass=*)";

        public SortOption Sort { get; set; } = new SortOption();

        public SearchResultCollection FindAll()
        {
            int position = 0;
            Func<DirectoryEntry, bool> filter = Parse(Filter, ref position);

            var found = searchRoot.Node.DescendantsAndSelf().Select(x => new DirectoryEntry(x)).Where(filter);
            if (Sort.PropertyName != null)
            {
                Func<DirectoryEntry, string> key = e => Convert.ToString(e.Properties[Sort.PropertyName].Value);
                found = Sort.Direction == SortDirection.Ascending
                    ? found.OrderBy(key, StringComparer.OrdinalIgnoreCase)
                    : found.OrderByDescending(key, StringComparer.OrdinalIgnoreCase);
            }
            return new SearchResultCollection(found.Select(x => new SearchResult(x)).ToList());
        }

        /// <summary>The first match, or null.</summary>
        public SearchResult FindOne()
        {
            return FindAll().Cast<SearchResult>().FirstOrDefault();
        }

        /// <summary>
        /// Parses one parenthesized filter at position. A parenthesis that opens a list without an operator, as in
        /// "((a=b))", reads as an and.
        /// </summary>
        private static Func<DirectoryEntry, bool> Parse(string filter, ref int position)
        {
            if (filter[position] != '(')
                throw new ArgumentException("The (" + filter + ") search filter is invalid.");
            position++;

            char op = filter[position];
            if (op == '&' || op == '|' || op == '!' || op == '(')
            {
                if (op != '(')
                    position++;
                var parts = new List<Func<DirectoryEntry, bool>>();
                while (filter[position] == '(')
                    parts.Add(Parse(filter, ref position));
                position++;
                if (op == '|')
                    return e => parts.Any(p => p(e));
                if (op == '!')
                    return e => !parts[0](e);
                return e => parts.All(p => p(e));
            }

            int end = filter.IndexOf(')', position);
            string item = filter.Substring(position, end - position);
            position = end + 1;

            int equals = item.IndexOf('=');
            string attribute = item.Substring(0, equals);
            string value = item.Substring(equals + 1);
            if (value == "*")
                return e => e.Properties[attribute].Count > 0;

            byte[] bytes = Unescape(value);
            string pattern = "^" + string.Join(".*", Encoding.UTF8.GetString(bytes).Split('*').Select(Regex.Escape)) + "$";
            return e => e.Properties[attribute].Cast<object>().Any(v => v is byte[] b
                ? b.SequenceEqual(bytes)
                : Regex.IsMatch(Convert.ToString(v), pattern, RegexOptions.IgnoreCase));
        }

        private static byte[] Unescape(string value)
        {
            var bytes = new List<byte>();
            for (int i = 0; i < value.Length; i++)
            {
                if (value[i] == '\\')
                {
                    bytes.Add(Convert.ToByte(value.Substring(i + 1, 2), 16));
                    i += 2;
                }
                else
                {
                    bytes.AddRange(Encoding.UTF8.GetBytes(value[i].ToString()));
                }
            }
            return bytes.ToArray();
        }
    }

    public class SearchResult
    {
        private readonly DirectoryEntry entry;

        internal SearchResult(DirectoryEntry entry)
        {
            this.entry = entry;
        }

        public DirectoryEntry GetDirectoryEntry()
        {
            return entry;
        }
    }

    public class SearchResultCollection : IEnumerable, IDisposable
    {
        private readonly List<SearchResult> results;

        internal SearchResultCollection(List<SearchResult> results)
        {
            this.results = results;
        }

        public int Count => results.Count;

        public IEnumerator GetEnumerator()
        {
            return results.GetEnumerator();
        }

        public void Dispose()
        {
        }
    }
}
