using System;

namespace AlneBex.Client.Relay.KillSwitch
{
    public class HttpKillSwitch : IHttpKillSwitch
    {
        public event KillEventHandler KillEvent;

        public Guid Me { get; }

        public HttpKillSwitch()
        {
            Me = Guid.NewGuid();
        }

        public void Fire(Guid initiator)
        {
            if (initiator.Equals(Me) == false)
                KillEvent?.Invoke(initiator);
        }
    }
}
