using System;

namespace AlneBex.Common.ServiceModel.Transport
{
    /// <summary>
    /// Apply this attribute to any transport class to override the default message label
    /// </summary>
    public class MessageLabelAttribute : Attribute
    {
        /// <summary>
        /// Read by TransportMessage when a message is assigned, replacing the label it carries.
        /// </summary>
        public string MessageLabel { get; private set; }
        public MessageLabelAttribute(string label)
        {
            MessageLabel = label;
        }
    }
}
