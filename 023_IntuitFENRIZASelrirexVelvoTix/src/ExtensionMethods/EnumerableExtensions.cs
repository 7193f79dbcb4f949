/*
 * Splits a sequence lazily into consecutive chunks of a given size, with a shorter final chunk for
 * any remainder.
 */
using System.Collections.Generic;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods
{
    public static class EnumerableExtensions
    {
        public static IEnumerable<IEnumerable<T>> MakeGroupsOf<T>(this IEnumerable<T> source, int count)
        {
            var sourceList = new List<T>();

            foreach (var element in source)
            {
                sourceList.Add(element);

                if(sourceList.Count == count)
                {
                    yield return sourceList;
                    // A fresh list after each yield keeps groups already returned unchanged; for
                    // five items and count 2 the groups are [a,b], [c,d], [e].
                    sourceList = new List<T>();
                }
            }

            if(sourceList.Count > 0)
            {
                yield return sourceList;
            }
        }
    }
}
