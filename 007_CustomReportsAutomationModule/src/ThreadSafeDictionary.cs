/*
 * A Dictionary subclass whose add, check and remove helpers take a private lock, so those helpers
 * serialise against each other; the inherited Dictionary members and ListCollection take no lock.
 * AddToCollection stops accepting entries once the count passes MaxItems, and it replaces the
 * value when the key is already present.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace CustomReportsAutomation.Module
{
    public class ThreadSafeDictionary<Key, Value> : Dictionary<Key, Value>
    {
        private object lockObject;

        public Guid Identifier { get; set; }

        public int MaxItems { get; set; }

        public ThreadSafeDictionary()
            : this(Guid.Empty)
        {
        }

        public ThreadSafeDictionary(Guid identifier)
        {
            lockObject = new Object();
            Identifier = identifier;

            // The default cap is one million entries; setting MaxItems after construction changes
            // it.
            MaxItems = 1000000;//set default
        }

        public void AddToCollection(Key key, Value value)
        {
            lock (lockObject)
            {
                // Because the test is >, one entry beyond the cap still goes in. With MaxItems 2,
                // for example, a third key is added and a fourth is dropped. Past the cap, even an
                // existing key's value is no longer replaced.
                if (this.Count > this.MaxItems)
                {
                    return;
                }

                if (!IsInCollection(key))
                {
                    this.Add(key, value);
                    return;
                }

                // The nested lock calls do not deadlock, because a thread can re-enter a lock it
                // already holds. Removing and then adding replaces the stored value.
                RemoveFromCollection(key);
                this.Add(key, value);
            }
        }

        public bool IsInCollection(Key key)
        {
            lock (lockObject)
            {
                if (!this.ContainsKey(key))
                    return false;
                return true;
            }
        }

        public void RemoveFromCollection(Key key)
        {
            lock (lockObject)
            {
                if (IsInCollection(key))
                    this.Remove(key);
            }
        }

        /// <summary>
        /// Casts each value to V, which throws InvalidCastException for any value that is not a V.
        /// </summary>
        public List<V> ListCollection<V>()
        {
            return this.Values.Cast<V>().ToList();
        }
    }
}
