/*
 * Adapts the framework CancellationTokenSource to ICancellationTokenSource, so that consumers such
 * as TransportListener can obtain sources through a factory. Each interface member is implemented
 * explicitly and forwards to the inherited member. The delay constructors pass straight through,
 * so the token cancels on its own once the delay has elapsed.
 */
using System;
using System.Threading;

namespace AlneBex.Core.Client.Threading {
	public class CancellationTokenSource : System.Threading.CancellationTokenSource, ICancellationTokenSource {
		#region ICancellationTokenSource Support
		#region Constructors
		public CancellationTokenSource() : base() { }
		public CancellationTokenSource(Int32 millisecondsDelay) : base(millisecondsDelay) { }
		public CancellationTokenSource(TimeSpan delay) : base(delay) { }
		#endregion

		#region CancellationTokenSource Implementation
		bool ICancellationTokenSource.IsCancellationRequested => IsCancellationRequested;
		CancellationToken ICancellationTokenSource.Token => Token;
		void ICancellationTokenSource.Cancel() => Cancel();
		void ICancellationTokenSource.Cancel(Boolean throwOnFirstException) => Cancel(throwOnFirstException);
		void ICancellationTokenSource.CancelAfter(TimeSpan delay) => CancelAfter(delay);
		void ICancellationTokenSource.CancelAfter(Int32 millisecondsDelay) => CancelAfter(millisecondsDelay);

		#endregion
		#endregion
	}
}
