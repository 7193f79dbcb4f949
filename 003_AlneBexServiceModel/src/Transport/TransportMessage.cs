/*
 * MessageLabelAttribute tags payload classes with a label string. The generic envelope copies that
 * label into the base MessageLabel each time Message is set, next to the target client type and
 * the reply Guid.
 */
using System;
using System.Reflection;

namespace AlneBex.ServiceModel.Transport
{
    public class MessageLabelAttribute : Attribute
    {
        public string MessageLabel { get; private set; }

        public MessageLabelAttribute(string label)
        {
            MessageLabel = label;
        }
    }

    [Serializable]
    public class TransportMessage
    {
        public string MessageLabel { get; set; }

        public TransportClientType To { get; set; }

        public Guid RespondBackTo { get; set; }
    }

    [Serializable]
    public class TransportMessage<TMessage> : TransportMessage
    {
        private TMessage message;
        public TMessage Message
        {
            get => message;
            set
            {
                message = value;

                // Reads the attribute from the value's runtime type, so a payload without the
                // attribute leaves MessageLabel unchanged. A null reference value throws at
                // GetType.
                if (message.GetType().GetCustomAttribute(typeof(MessageLabelAttribute)) is MessageLabelAttribute labelAttribute)
                {
                    MessageLabel = labelAttribute.MessageLabel;
                }
            }
        }
    }
}
