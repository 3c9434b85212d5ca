/*
 * Contract for a relay listener that takes Azure resources, then Listen, Stop and IsRunning.
 */
using AlneBex.Core.Client.Azure;

namespace AlneBex.Core.Client.Relay
{
    public interface IHttpRelayListener
    {
        bool IsRunning { get; }

        void Initialize(IAzureResources azureResources);
        void Listen();
        void Stop();
    }
}
