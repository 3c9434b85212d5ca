using Nancy;
using AlneBex.Client.Relay.KillSwitch;
using System;

namespace AlneBex.Client.Relay.Listener
{
    public class HttpRelayKillModule : NancyModule
    {
        public HttpRelayKillModule(IHttpKillSwitch killSwitch) : base("kill")
        {
            Post["/{initiator}"] = x =>
            {
                killSwitch.Fire(new Guid(x.Initiator));
                return true;
            };
        }
    }
}
