/*
 * Runs an action again and again until it returns without throwing HttpException, passing each
 * such exception to the optional callback.
 */
using System;

namespace cytelor.Http
{
    public class HttpRetry : IHttpRetry
    {
        public T UntilComplete<T>(Func<T> action)
        {
            return UntilComplete(action, null);
        }

        public T UntilComplete<T>(Func<T> action, Action<HttpException> onError)
        {
            while (true)
            {
                // There is no delay or attempt limit; any other exception type leaves the loop and
                // propagates.
                try { return action(); }
                catch (HttpException x) { if (onError != null) onError(x); }
            }
        }
    }
}
