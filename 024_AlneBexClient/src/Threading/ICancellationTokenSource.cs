/*
 * Mirrors the members of CancellationTokenSource as an interface: immediate or delayed
 * cancellation, the cancellation flag and the token.
 */
using System.Threading;

namespace AlneBex.Client.Threading
{
	public interface ICancellationTokenSource
	{
		bool IsCancellationRequested { get; }
		CancellationToken Token { get; }

		void Cancel ();

		void Cancel (bool throwOnFirstException);

		void CancelAfter (System.TimeSpan delay);

		void CancelAfter (int millisecondsDelay);
	}
}
