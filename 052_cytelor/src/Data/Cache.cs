/*
 * Memoizes a lookup function per key behind a single lock, stamping each stored result with an
 * expiry taken from an injected clock plus a fixed lifetime. A read at or after that instant runs
 * the function again and replaces the entry.
 */
using System;
using System.Collections.Generic;
using IClock = NodaTime.IClock;
using Duration = NodaTime.Duration;
using Instant = NodaTime.Instant;

namespace cytelor.Data
{
    public class Cache<TKey, TItem, TValue> where TItem : CacheItem<TValue>, new() {
        private readonly Func<TKey, TValue> find;
        private readonly IClock clock;
        private readonly Duration lifetime;
        private readonly Dictionary<TKey, TItem> cache; 

        public Cache(Func<TKey, TValue> find, IClock clock, Duration lifetime) {
            this.find = find;
            this.clock = clock;
            this.lifetime = lifetime;
            this.cache = new Dictionary<TKey, TItem>();
        }

        public TValue Get(TKey key) {
            lock (cache) {
                // The >= means a value loaded at time t with a one-minute lifetime is reloaded by
                // a read at exactly t plus one minute. The load runs inside the lock, so reads of
                // other keys wait for it.
                if (!cache.ContainsKey(key) || (clock.GetCurrentInstant() >= cache[key].Expires)) {
                    cache.Remove(key);
                    cache.Add(key, new TItem { Value = find(key), Expires = clock.GetCurrentInstant() + lifetime });
                }
                return cache[key].Value;
            }
        }

    }

    public class CacheItem<T> {
        public T Value { set; get; }
        public Instant Expires { set; get; }
    }
}
