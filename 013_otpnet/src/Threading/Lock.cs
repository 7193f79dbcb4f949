using System;
using System.Collections.Generic;
using System.Threading;

namespace otpnet.Threading
{
    /// <summary>
    /// Per-name record of holds: name maps thread id to re-entry count; empty entries are removed
    /// so Current only lists held names.
    /// </summary>
    public static class Lock
    {
        internal static Dictionary<string, Dictionary<int, int>> Current { get; private set; }
        internal static Object SyncRoot { get; private set; }

        static Lock()
        {
            Current = new Dictionary<string, Dictionary<int, int>>();
            SyncRoot = new Object();
        }

        private static void IncrementLock(string name, int thread)
        {
            lock (SyncRoot)
            {
                if (!Current.ContainsKey(name))
                {
                    Current.Add(name, new Dictionary<int, int>());
                }
                if (!Current[name].ContainsKey(thread))
                {
                    Current[name].Add(thread, 0);
                }
                Current[name][thread]++;
            }
        }
        /// <summary>
        /// Precondition: a matching IncrementLock happened earlier, otherwise the indexers throw
        /// KeyNotFoundException.
        /// </summary>
        private static void DecrementLock(string name, int thread)
        {
            lock (SyncRoot)
            {
                Current[name][thread]--;
                if (Current[name][thread] == 0)
                {
                    Current[name].Remove(thread);
                }
                if (Current[name].Count == 0)
                {
                    Current.Remove(name);
                }
            }
        }
    }

    [Serializable]
    internal class LockInfo
    {
        public string Name { get; set; }
        public int Thread { get; set; }
        public int Holds { get; set; }
    }
}
