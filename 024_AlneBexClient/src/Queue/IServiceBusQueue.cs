/*
 * Declares a Service Bus queue that is set up from Azure resources, chains handler registration
 * through Register's return value, sends messages, and starts and stops.
 */
using System.Threading.Tasks;
using Microsoft.ServiceBus.Messaging;
using AlneBex.Client.Azure;

namespace AlneBex.Client.Queue
{
	public interface IServiceBusQueue
	{
		void Initialize (IAzureResources azureResources);
		IServiceBusQueue Register (IBrokeredMessageHandler handler);
		Task SendAsync (BrokeredMessage message);
		void Start ();
		void Stop ();
	}
}
