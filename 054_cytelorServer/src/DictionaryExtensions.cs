/*
 * Adds a dictionary lookup that returns the stored value, or default(TValue) when the key is
 * absent, without throwing.
 */
using System.Collections.Generic;

namespace cytelor.Server {
    public static class DictionaryExtensions {
        public static TValue GetValueOrDefault<TKey, TValue>(this IDictionary<TKey, TValue> dictionary, TKey key) {
            TValue value;
            dictionary.TryGetValue(key, out value);
            return value;
        }
    }

}
