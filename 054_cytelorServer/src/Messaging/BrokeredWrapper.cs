/*
 * Wraps a Service Bus message so its string body can be read more than once: the first read
 * consumes the body and caches it for later reads.
 */
using Microsoft.ServiceBus.Messaging;

namespace cytelor.Server.Messaging
{
    public class BrokeredWrapper
    {
        public BrokeredMessage Message;

        public BrokeredWrapper(BrokeredMessage Message)
        {
            this.Message = Message;
        }

        private string _body;
        public string Body
        {
            get
            {
                if(!Message.IsBodyConsumed)                
                    _body = Message.GetBody<string>();

                return _body;
            }
        }
    }
}
