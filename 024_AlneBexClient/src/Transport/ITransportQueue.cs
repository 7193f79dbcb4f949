/*
 * Declares the single operation of queuing a transport message.
 */
using AlneBex.ServiceModel.Transport;

namespace AlneBex.Client.Transport
{
	public interface ITransportQueue
	{
		void EnqueueMessage (TransportMessage message);
	}
}
