/*
 * Wraps a value-producing call in retries with logging and back-off for Exchange Web Services
 * failures, and supplies a dictionary whose helper methods share one private lock. RetryHelper
 * runs the call inside its constructor, so Value is ready once construction finishes. Between
 * failed attempts it sleeps one second plus any server-requested back-off, stops early on selected
 * service errors, and rethrows the last failure. ThreadSafeDictionary's add, check, remove and
 * list methods all lock the same object. Because lock is reentrant, nested calls such as
 * AddToCollection calling IsInCollection do not deadlock.
 */
using Common.Logging;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;

namespace AlroLor.Module
{
    public class RetryHelper<T>
    {
        public T Value { get; protected set; }

        /// <summary>
        /// With maxAttempts of zero or less the loop never runs and failure stays null, so Value
        /// keeps default(T) and nothing is thrown.
        /// </summary>
        public RetryHelper(Func<T> action, ILog logger, int maxAttempts = 3)
        {
            RunAction(action, logger, maxAttempts);
        }

        private void RunAction(Func<T> action, ILog logger, int maxAttempts)
        {
            Exception failure = null;
            for (int attempt = 1; attempt <= maxAttempts; attempt++)
            {
                logger.Trace(string.Format("[Retry Helper] Attempting to execute action. Attempt = {0}", attempt.ToString()));
                try
                {
                    // Value is assigned only on success, so a failed attempt leaves it unchanged.
                    Value = action.Invoke();
                    return;
                }
                catch (Exception ex)
                {
                    failure = ex;
                    if (ex is Microsoft.Exchange.WebServices.Data.ServiceVersionException && ex.Message.IndexOf("RecoverableItemsDeletions") > 0)
                    {
                        logger.Debug(string.Format("[Retry Helper] Action not supported."), ex);
                        // Returns without rethrowing, so the caller gets no exception and reads
                        // default(T) from Value.
                        return;
                    }
                    else if (IsDoNotRetryException(ex, logger))
                    {
                        logger.Debug(string.Format("[Retry Helper] Do not retry exception: {0}", ex.Message), ex);
                        // Breaking skips the remaining attempts, but the failure is still rethrown
                        // after the loop.
                        break;
                    }

                    HandleServerBusyException(ex, logger);

                    logger.Debug(string.Format("[Retry Helper] Failed to execute action. Attempt = {0}", attempt.ToString()), ex);
                    // If Exchange asks for a 5000 ms back-off, HandleServerBusyException waits
                    // that long first and then this adds 1000 ms, about 6 seconds before the next
                    // attempt.
                    System.Threading.Thread.Sleep(1 * 1000);
                }

            }
            // Reached on exhaustion or a do-not-retry error; the last error goes on to the caller.
            logger.Trace(string.Format("[Retry Helper] Exhausted retries... Attempts = {0}", maxAttempts.ToString()));
            if (failure != null)
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw();
            return;
        }

        private bool IsDoNotRetryException(Exception ex, ILog logger)
        {
            logger.Trace("Checking is exception is one we should not retry from.");

            //Do not try again if ServiceResponseException with response code BatchSizeLimitExceeded or ErrorExceededConnectionCount.
            if (ex is Microsoft.Exchange.WebServices.Data.ServiceResponseException)
            {
                var exServiceResult = ex as Microsoft.Exchange.WebServices.Data.ServiceResponseException;
                // The cast compares the raw enum value 249 next to the named
                // ErrorExceededConnectionCount; any other error code is retried.
                if (exServiceResult != null && ((int)exServiceResult.ErrorCode == 249 || (exServiceResult.ErrorCode == Microsoft.Exchange.WebServices.Data.ServiceError.ErrorExceededConnectionCount)))
                {
                    logger.Trace("Will not retry because exception is a ServiceResponseException.");
                    return true;
                }
            }

            //Don't try again with protocol error responses.
            else if (ex is Microsoft.Exchange.WebServices.Data.ServiceRequestException)
            {
                if (ex.InnerException != null)
                {
                    if (ex.InnerException is WebException)
                    {
                        var exWebException = ex.InnerException as WebException;
                        // ProtocolError means the server sent back an HTTP error response; other
                        // request failures, such as connection failures, are retried.
                        if (exWebException != null && exWebException.Status == WebExceptionStatus.ProtocolError)
                        {
                            logger.Trace("Will not retry because exception is a WebException with status ProtocolError.");
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        private void HandleServerBusyException(Exception ex, ILog logger)
        {
            //If receive ServerBusyException or inner exception back off as instructed by exchange.
            Microsoft.Exchange.WebServices.Data.ServerBusyException serverBusyException = null;
            // Only the exception itself and its direct inner exception are checked, not deeper
            // nesting.
            if (ex is Microsoft.Exchange.WebServices.Data.ServerBusyException)
            {
                serverBusyException = ex as Microsoft.Exchange.WebServices.Data.ServerBusyException;
            }

            else if (ex.InnerException != null)
            {
                if (ex.InnerException is Microsoft.Exchange.WebServices.Data.ServerBusyException)
                {
                    serverBusyException = ex.InnerException as Microsoft.Exchange.WebServices.Data.ServerBusyException;
                }
            }

            if (serverBusyException != null)
            {
                logger.Trace("[Retry Helper] Throttling detected, sleeping for backoff:  " + serverBusyException.BackOffMilliseconds);
                // BackOffMilliseconds is cast to int before sleeping, so this thread blocks for
                // the full back-off.
                System.Threading.Thread.Sleep((int)serverBusyException.BackOffMilliseconds);
            }
        }
    }

    /// <summary>
    /// Only the *Collection methods take the lock; the inherited Dictionary members do not.
    /// </summary>
    public class ThreadSafeDictionary<Key, Value> : Dictionary<Key, Value>
    {
        private Object lockObject;
        public Guid Identifier { get; set; }
        public int MaxItems { get; set; }
        public ThreadSafeDictionary()
            : this(Guid.Empty)
        {
        }

        public ThreadSafeDictionary(Guid identifier)
        {
            lockObject = new System.Object();
            Identifier = identifier;
            // Default cap used by AddToCollection.
            MaxItems = 1000000;
        }

        public void AddToCollection(Key key, Value value)
        {
            lock (lockObject)
            {
                // The check runs before adding, so the count can reach MaxItems + 1. With MaxItems
                // 2, a third key still goes in at Count 2, and the next add is dropped silently,
                // even when it would only replace an existing key.
                if (Count > MaxItems)
                {
                    return;
                }

                if (!IsInCollection(key))
                {
                    Add(key, value);
                }
                else
                {
                    // Removing and then adding replaces the value; Add alone would throw
                    // ArgumentException for a key that is already present.
                    RemoveFromCollection(key);
                    Add(key, value);
                }
            }
        }

        public bool IsInCollection(Key key)
        {
            lock (lockObject)
            {
                if (ContainsKey(key))
                {
                    return true;
                }
            }
            return false;
        }

        public void RemoveFromCollection(Key key)
        {
            lock (lockObject)
            {
                if (IsInCollection(key))
                {
                    Remove(key);
                }
            }
        }

        public List<V> ListCollection<V>()
        {
            lock (lockObject)
            {
                // ToList copies the values while the lock is held, so the caller gets a snapshot.
                // Cast<V> throws InvalidCastException if a stored value is not a V.
                return Values.Cast<V>().ToList();
            }
        }
    }
}
