/*
 * Puts the framework CancellationTokenSource behind ICancellationTokenSource, so that token
 * sources can be injected and created by factories.
 */
namespace AlneBex.Client.Threading
{
    using System;
    using System.Threading;

    public class CancellationTokenSource : System.Threading.CancellationTokenSource, ICancellationTokenSource
    {
        public CancellationTokenSource() { }

        /// <summary>
        /// The delay constructors cancel the source on their own once the delay has passed.
        /// </summary>
        public CancellationTokenSource(int millisecondsDelay) : base(millisecondsDelay) { }

        public CancellationTokenSource(TimeSpan delay) : base(delay) { }

        /// <summary>
        /// These explicit interface members only forward to the inherited ones, so the behaviour
        /// matches the framework class.
        /// </summary>
        bool ICancellationTokenSource.IsCancellationRequested => this.IsCancellationRequested;

        CancellationToken ICancellationTokenSource.Token => this.Token;

        void ICancellationTokenSource.Cancel()
        {
            this.Cancel();
        }

        void ICancellationTokenSource.Cancel(bool throwOnFirstException)
        {
            this.Cancel(throwOnFirstException);
        }

        void ICancellationTokenSource.CancelAfter(TimeSpan delay)
        {
            this.CancelAfter(delay);
        }

        void ICancellationTokenSource.CancelAfter(int millisecondsDelay)
        {
            this.CancelAfter(millisecondsDelay);
        }
    }
}
