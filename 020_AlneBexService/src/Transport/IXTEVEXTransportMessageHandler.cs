/*
 * Answers connection-test requests that arrive over the transport. Handle claims messages with the
 * test label and, on a background task, enqueues a TransportClientConnected reply addressed back
 * to the sender. It declines every other label.
 */
using System.Threading.Tasks;
using AlneBex.Client.Transport;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.ToClient;

namespace AlneBex.Service.Transport
{
    public class IXTEVEXTransportMessageHandler : ITransportMessageHandler
    {
        public IXTEVEXTransportMessageHandler()
        {

        }

        public bool Handle(TransportMessage message, ITransportQueue transportQueue)
        {
            if (message.MessageLabel == "Transport.TestIXTEVEXConnection")
            {
                Task.Run(() =>
                {
                    // The label decides the cast. A message with this label must be a
                    // TransportMessage<TestIXTEVEXConnectionMessage>.
                    this.HandleTestIXTEVEXConnection(message as TransportMessage<TestIXTEVEXConnectionMessage>, transportQueue);
                });

                // Returns true before the reply is sent; the background task does the enqueue, so
                // Handle does not wait for it.
                return true;
            }

            // False tells the caller that this handler did not take the message.
            return false;
        }

        private void HandleTestIXTEVEXConnection
            (
                TransportMessage<TestIXTEVEXConnectionMessage> testIXTEVEXConnectionMessage, 
                ITransportQueue transportQueue
            )
        {
            // RespondBackTo is copied from the request so the reply goes back to the sender; the
            // reply body itself carries no data.
            transportQueue.EnqueueMessage(new TransportMessage<TransportClientConnected>
            {
                To = TransportClientType.PelriNor,
                RespondBackTo = testIXTEVEXConnectionMessage.RespondBackTo,
                Message = new TransportClientConnected()
            });
        }
    }
}
