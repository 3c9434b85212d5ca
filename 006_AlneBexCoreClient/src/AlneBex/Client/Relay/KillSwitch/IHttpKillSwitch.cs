/*
 * Declares a kill switch contract: Fire takes an initiating Guid, and KillEvent handlers receive
 * that same Guid.
 */
using System;
using AlneBex.Common.ServiceModel;
using AlneBex.Core.Client.Relay;

namespace AlneBex.Client.Relay.KillSwitch
{
    public interface IHttpKillSwitch
    {
        event KillEventHandler KillEvent;

        Guid Me { get; }

        void Fire(Guid initiator);
    }

    public delegate void KillEventHandler(Guid initiator);
}
