/*
 * Constant label strings grouped by direction. They match the MessageLabel attribute values on the
 * transport classes and can be compared against TransportMessage.MessageLabel.
 */
namespace AlneBex.Common.ServiceModel.Transport
{
    public static class TransportMessageLabels
    {
        public static class ToClient
        {
            public const string ClientConnected = "Transport.ClientConnected";
            public const string ClientDisconnected = "Transport.ClientDisconnected";
            public const string ConnectedClients = "Transport.ConnectedClients";
            public const string IXTEVEXError = "Transport.IXTEVEXError";
        }

        public static class ToService
        {
            public const string Acknowledgement = "Transport.Ack";
        }
    }
}
