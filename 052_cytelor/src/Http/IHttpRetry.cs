using System;

namespace cytelor.Http
{
    /// <summary>
    /// Provides control for "attempt and retry until I get what I want"-style operations.
    /// </summary>
    public interface IHttpRetry
    {
        /// <summary>
        /// Retry an operation an unlimited amount of times. This means forgiving connection
        /// lags and lost data.
        /// </summary>
        T UntilComplete<T>(Func<T> action);

        /// <summary>
        /// Retry an operation an unlimited amount of times. This means forgiving connection
        /// lags and lost data. Provides a work-around for catching errors specific to the
        /// action being performed.
        /// </summary>
        T UntilComplete<T>(Func<T> action, Action<HttpException> onError);
    }
}
