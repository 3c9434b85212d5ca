/*
 * Envelope for transport messages that holds a label and a target client type, plus a generic
 * subclass that carries a payload and takes its label from that payload.
 */
using System;
using System.Reflection;


namespace AlneBex.Common.ServiceModel.Transport
{
    /// <summary>
    /// Base transport obj
    /// </summary>
    [Serializable]
    public class TransportMessage
    {
        public string MessageLabel { get; set; }
        public TransportClientType To { get; set; }

    }

    [Serializable]
    public class TransportMessage<TMessage> : TransportMessage
    {
        private TMessage message;
        public TMessage Message
        {
            get { return message; }
            set
            {
                message = value;
                // Setting Message copies the payload type's MessageLabelAttribute into
                // MessageLabel. If the type has no such attribute, the previous label stays.
                var labelAttribute = message.GetType().GetCustomAttribute(typeof(MessageLabelAttribute)) as MessageLabelAttribute;
                if (labelAttribute != null)
                    MessageLabel = labelAttribute.MessageLabel;
            }
        }
    }
}
