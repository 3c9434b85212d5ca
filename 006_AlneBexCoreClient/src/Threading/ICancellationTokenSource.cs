/*
 * Mirrors CancellationTokenSource's members: it cancels now or after a delay and exposes the token
 * and whether cancellation was requested.
 */
using System;
using System.Threading;

namespace AlneBex.Core.Client.Threading
{
    public interface ICancellationTokenSource
    {
        bool IsCancellationRequested { get; }
        CancellationToken Token { get; }

        void Cancel();
        void Cancel(bool throwOnFirstException);
        void CancelAfter(TimeSpan delay);
        void CancelAfter(int millisecondsDelay);
    }
}
