/*
 * Server-side reentrant lock owned by a pair of client channel and thread, with Monitor-style
 * Enter, Exit, Wait and Pulse. The own object guards ownership and is where contenders wait; the
 * wait object is the condition queue for Wait and Pulse, and it is always taken before own. When
 * the owner's channel closes, Closed drops all of its holds. A waiter whose own client is no
 * longer connected stops waiting without taking the lock.
 */
using System;
using System.Threading;

namespace otpnet.Threading
{
    public class RemoteLock
    {
        /// <summary>
        /// Owner and OwnerThread are null while the lock is free.
        /// </summary>
        private ClientChannel Owner;
        private Int32? OwnerThread;
        /// <summary>
        /// Reentry count: 1 after Acquire, raised by each nested Enter and reset to 0 by Release.
        /// </summary>
        private Int32 taken;

        private readonly Object own;
        private readonly Object wait;

        public RemoteLock()
        {
            own = new Object();
            wait = new Object();

            taken = 0;
        }
        /// <summary>
        /// Rebuilds a lock that is already held, with holds as its reentry count.
        /// </summary>
        public RemoteLock(ClientChannel owner, Int32 thread, Int32 holds)
            : this()
        {
            Acquire(owner, thread);
            taken = holds;
        }

        /// <summary>
        /// A repeated Enter by the current owner only increments the count. Any other caller waits
        /// on own until the lock is free or its own client disconnects, and in the second case it
        /// returns without ownership.
        /// </summary>
        public void Enter(ClientChannel client, Int32 thread)
        {
            lock (own)
            {
                if (Owner == client && OwnerThread == thread)
                {
                    taken++;
                    return;
                }

                while (Owner != null && IsOpen(client))
                {
                    Monitor.Wait(own);
                }

                if (IsOpen(client))
                {
                    Acquire(client, thread);
                }
            }
        }
        /// <summary>
        /// Subscribed in Acquire, so the owner's disconnect frees the lock for the next waiter.
        /// </summary>
        private void Owner_Closed(ClientChannel client)
        {
            ExitAll(client);
        }

        /// <summary>
        /// Only the owning pair may exit. The lock is released and contenders woken only when the
        /// count reaches 0, for example after the third Exit of three Enters.
        /// </summary>
        public void Exit(ClientChannel client, Int32 thread)
        {
            lock (own)
            {
                if (
                    Owner != client ||
                    OwnerThread != thread
                )
                {
                    throw new SynchronizationLockException();
                }

                taken--;
                if (taken == 0)
                {
                    Release(client);
                    Monitor.PulseAll(own);
                }
            }
        }
        /// <summary>
        /// Drops every hold of this client, whatever the count and thread.
        /// </summary>
        public void ExitAll(ClientChannel client)
        {
            lock (own)
            {
                if (Owner == client)
                {
                    Release(client);
                    Monitor.PulseAll(own);
                }
            }
        }

        public bool IsEntered(ClientChannel client, Int32 thread)
        {
            lock (own)
            {
                return Owner == client && OwnerThread == thread;
            }
        }

        /// <summary>
        /// Unlike Monitor.Pulse, this releases the lock completely and then wakes one thread in
        /// Wait on the wait object. Taking wait before own matches the order Wait uses.
        /// </summary>
        public void Pulse(ClientChannel client, Int32 thread)
        {
            lock (wait)
            {
                lock (own)
                {
                    if (
                        Owner != client ||
                        OwnerThread != thread
                    )
                    {
                        throw new SynchronizationLockException();
                    }
                    Release(client);
                    Monitor.PulseAll(own);
                }
                Monitor.Pulse(wait);
            }
        }
        public void PulseAll(ClientChannel client, Int32 thread)
        {
            lock (wait)
            {
                lock (own)
                {
                    if (
                        Owner != client ||
                        OwnerThread != thread
                    )
                    {
                        throw new SynchronizationLockException();
                    }
                    Release(client);
                    Monitor.PulseAll(own);
                }
                Monitor.PulseAll(wait);
            }
        }

        /// <summary>
        /// One deadline covers taking own and every wait inside it, and each step gets only the
        /// time that remains.
        /// </summary>
        public Boolean TryEnter(ClientChannel client, Int32 thread, Int32 timeout)
        {
            DateTime start = DateTime.Now;
            if (Monitor.TryEnter(own, GetTimeout(start, timeout)))
            {
                if (Owner == client && OwnerThread == thread)
                {
                    taken++;
                }
                else
                {
                    while (Owner != null && IsOpen(client))
                    {
                        if (!Monitor.Wait(own, GetTimeout(start, timeout)))
                        {
                            Monitor.Exit(own);
                            return false;
                        }
                    }

                    if (IsOpen(client))
                    {
                        Acquire(client, thread);
                    }
                }

                Monitor.Exit(own);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Saves the reentry count and releases the lock, then blocks on the wait object until a
        /// Pulse arrives. It reacquires as Enter does and restores the count, so an owner that
        /// entered three times holds three again.
        /// </summary>
        public void Wait(ClientChannel client, Int32 thread)
        {
            Int32 holds;

            // wait stays held while own is released and until Monitor.Wait gives it up, so a
            // Pulse, which also needs wait, cannot arrive in between and be missed.
            lock (wait)
            {
                lock (own)
                {
                    if (
                        Owner != client ||
                        OwnerThread != thread
                    )
                    {
                        throw new SynchronizationLockException();
                    }

                    holds = taken;

                    Release(client);
                    Monitor.PulseAll(own);
                }

                Monitor.Wait(wait);
            }

            lock (own)
            {
                while (Owner != null && IsOpen(client))
                {
                    Monitor.Wait(own);
                }
                // Acquires only while the client is still open, like Enter.
                if (IsOpen(client))
                {
                    Acquire(client, thread);

                    taken = holds;
                }
            }
        }
        /// <summary>
        /// Timed Wait: every step shares one deadline, and a timeout at any step returns false. If
        /// it times out while reacquiring, it returns false without the lock.
        /// </summary>
        public Boolean Wait(ClientChannel client, Int32 thread, Int32 timeout)
        {
            DateTime start = DateTime.Now;
            if (Monitor.TryEnter(wait, GetTimeout(start, timeout)))
            {
                if (Monitor.TryEnter(own, GetTimeout(start, timeout)))
                {
                    if (
                        Owner != client ||
                        OwnerThread != thread
                    )
                    {
                        Monitor.Exit(own);
                        Monitor.Exit(wait);
                        throw new SynchronizationLockException();
                    }

                    Int32 holds = taken;

                    Release(client);
                    Monitor.PulseAll(own);
                    // own is released before blocking on wait so that other clients can take the
                    // lock in the meantime.
                    Monitor.Exit(own);

                    if (Monitor.Wait(wait, GetTimeout(start, timeout)))
                    {
                        Monitor.Exit(wait);
                        if (Monitor.TryEnter(own, GetTimeout(start, timeout)))
                        {
                            while (Owner != null && IsOpen(client))
                            {
                                if (!Monitor.Wait(own, GetTimeout(start, timeout)))
                                {
                                    Monitor.Exit(own);
                                    return false;
                                }
                            }
                            if (IsOpen(client))
                            {
                                Acquire(client, thread);

                                taken = holds;
                            }

                            Monitor.Exit(own);
                            return true;
                        }
                    }
                    else
                    {
                        Monitor.Exit(wait);
                    }
                }
                else
                {
                    Monitor.Exit(wait);
                }
            }

            return false;
        }

        /// <summary>
        /// Gives the time left from limit after start, never less than 0; with limit 1000, 300 ms
        /// elapsed gives 700, and 1200 ms gives 0, so the next Monitor call does not block.
        /// </summary>
        private Int32 GetTimeout(DateTime start, Int32 limit)
        {
            Int32 timeout = limit - (Int32)((DateTime.Now - start).TotalMilliseconds);
            if (timeout < 0)
            {
                timeout = 0;
            }
            return timeout;
        }

        private Boolean IsOpen(ClientChannel client)
        {
            return client.Connected;
        }

        /// <summary>
        /// Acquire and Release are paired, so each owner has exactly one Closed subscription while
        /// it holds the lock.
        /// </summary>
        private void Acquire(ClientChannel client, Int32 thread)
        {
            Owner = client;
            OwnerThread = thread;
            taken = 1;
            client.Closed += Owner_Closed;
        }
        private void Release(ClientChannel client)
        {
            Owner = null;
            OwnerThread = null;
            taken = 0;
            client.Closed -= Owner_Closed;
        }
    }
}
