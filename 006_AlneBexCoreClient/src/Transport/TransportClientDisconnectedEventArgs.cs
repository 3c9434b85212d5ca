using System;

namespace AlneBex.Core.Client.Transport
{
    public class TransportClientDisconnectedEventArgs : EventArgs
    {
    }
}
