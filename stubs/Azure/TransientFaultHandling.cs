// Stand-in for the Enterprise Library Transient Fault Handling block (Windows Azure / Service Bus): a retry policy
// with exponential back-off around one action. Called members only.
using System;
using System.IO;
using System.Threading;

namespace Microsoft.Practices.TransientFaultHandling
{
    public interface ITransientErrorDetectionStrategy
    {
        bool IsTransient(Exception ex);
    }

    public class RetryStrategy
    {
        public int RetryCount { get; private set; }
        public TimeSpan MinBackoff { get; private set; }
        public TimeSpan MaxBackoff { get; private set; }

        public static RetryStrategy DefaultExponential => new RetryStrategy { RetryCount = 10, MinBackoff = TimeSpan.FromSeconds(1), MaxBackoff = TimeSpan.FromSeconds(30) };

        internal TimeSpan Delay(int attempt) => TimeSpan.FromTicks(Math.Min(MaxBackoff.Ticks, MinBackoff.Ticks << Math.Min(attempt, 20)));
    }

    public class RetryPolicy<T> where T : ITransientErrorDetectionStrategy, new()
    {
        readonly RetryStrategy strategy;
        readonly T detection = new T();
        public RetryPolicy(RetryStrategy retryStrategy) { strategy = retryStrategy; }

        /// <summary>Runs the action again after a transient failure, up to the strategy's retry count.</summary>
        public void ExecuteAction(Action action)
        {
            for (int attempt = 0; ; attempt++)
            {
                try { action(); return; }
                catch (Exception ex) when (attempt < strategy.RetryCount && detection.IsTransient(ex))
                {
                    Thread.Sleep(strategy.Delay(attempt));
                }
            }
        }
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.WindowsAzure.TransientFaultHandling.ServiceBus
{
    public class ServiceBusTransientErrorDetectionStrategy : Microsoft.Practices.TransientFaultHandling.ITransientErrorDetectionStrategy
    {
        public bool IsTransient(Exception ex) => ex is TimeoutException || ex is IOException;
    }
}
