/*
 * Client-side calls for named locks held on the server. Enter, TryEnter and Exit each borrow a
 * pool channel for the general room's region, block on the server call, and return the channel.
 * Current records how many times each managed thread holds each lock name, and it is updated only
 * after the server call succeeds.
 */
using System;
using System.Collections.Generic;
using System.Threading;

namespace otpnet.Threading
{
    public static class Lock
    {
        /// <summary>
        /// Maps a lock name to thread id to hold count; empty entries are removed so a name
        /// disappears once no thread holds it.
        /// </summary>
        internal static Dictionary<string, Dictionary<int, int>> Current { get; private set; }
        internal static Object SyncRoot { get; private set; }

        static Lock()
        {
            Current = new Dictionary<string, Dictionary<int, int>>();
            SyncRoot = new Object();
        }

        /// <summary>
        /// Takes the named lock of the domain for this thread, waiting while another client holds it.
        /// </summary>
        public static void Enter(string name)
        {
            int thread = Thread.CurrentThread.ManagedThreadId;
            // The lambda returns true only to fit Use's Func signature; Enter blocks until the
            // server grants the lock.
            Use(x => { x.Lock_Enter(name, thread); return true; });
            IncrementLock(name, thread);
        }

        public static bool TryEnter(string name, int timeout)
        {
            int thread = Thread.CurrentThread.ManagedThreadId;
            if (!Use(x => x.Lock_TryEnter(name, thread, timeout)))
            {
                return false;
            }

            IncrementLock(name, thread);
            return true;
        }

        public static void Exit(string name)
        {
            int thread = Thread.CurrentThread.ManagedThreadId;
            // A nonzero result from the server throws SynchronizationLockException and leaves the
            // local counts unchanged.
            if (Use(x => x.Lock_Exit(name, thread)) != 0)
            {
                throw new SynchronizationLockException();
            }

            DecrementLock(name, thread);
        }

        /// <summary>
        /// Throws unless the network is joined. Result blocks the caller, and faults from the task
        /// reach it wrapped in an AggregateException.
        /// </summary>
        private static T Use<T>(Func<Service.IServerService, T> call)
        {
            if (!Network.Joined)
            {
                throw new InvalidOperationException(ErrorMessage.NETWORK_NOT_JOINED);
            }

            var channel = ServerChannel.Pool.Take(Network.GeneralRoom.Region);
            try
            {
                return channel.Run(call).Result;
            }
            finally
            {
                // Runs in finally, so the pool count drops even when the call throws.
                ServerChannel.Pool.Release(channel);
            }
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
