namespace AlneBex.Core.Client.Transport
{
    public class TransportClientConnectingEventArgs
    {
    }
}
