namespace AlneBex.Core.Client.Transport
{
    public class TransportClientConnectFailedEventArgs
    {
    }
}
