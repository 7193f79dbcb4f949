/*
 * Declares a handler that takes a transport message and an ITransportQueue and returns a bool.
 */
using AlneBex.ServiceModel.Transport;

namespace AlneBex.Client.Transport
{
	public interface ITransportMessageHandler
	{
        bool Handle(TransportMessage message, ITransportQueue transportQueue);
    }
}
