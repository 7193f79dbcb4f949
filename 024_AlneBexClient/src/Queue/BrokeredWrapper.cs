/*
 * Wraps a received BrokeredMessage for handlers, exposing its label, a string body and completion.
 */
using System.Collections.Generic;
using Microsoft.ServiceBus.Messaging;

namespace AlneBex.Client.Queue
{
    public class BrokeredWrapper
    {
        private string body;
        public string Body
        {
            get
            {
                // A message body can be read only once. The first read is stored in body, and once
                // IsBodyConsumed is true later reads return that stored string.
                if (!Message.IsBodyConsumed)
                {
                    body = Message.GetBody<string>();
                }

                return body;
            }
        }
        public string Label => Message.Label;
        public BrokeredMessage Message { get; private set; }

        public BrokeredWrapper(BrokeredMessage message)
        {
            Message = message;
        }

        public void Complete()
        {
            Message.Complete();
        }
    }
}
