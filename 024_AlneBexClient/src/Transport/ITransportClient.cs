/*
 * Declares a transport client that is initialized with Azure resources, a client type, and an
 * application name and version. It exposes a connection flag, a state, an identifier, and events
 * for connecting, connecting, failing to connect, disconnecting and receiving messages. It also
 * takes handler registrations and inherits EnqueueMessage from ITransportQueue.
 */
using System;
using AlneBex.Client.Azure;
using AlneBex.ServiceModel.Transport;

namespace AlneBex.Client.Transport
{
	public interface ITransportClient : ITransportQueue, IDisposable
	{
		bool Connected { get; }
		TransportClientState State { get; }
		Guid ClientIdentifier { get; }

		event EventHandler<TransportClientConnectedEventArgs> OnConnect;
		event EventHandler<TransportClientConnectFailedEventArgs> OnConnectFailed;
		event EventHandler<TransportClientConnectingEventArgs> OnConnecting;
		event EventHandler<TransportClientDisconnectedEventArgs> OnDisconnected;
		event EventHandler<TransportMessageReceivedEventArgs> OnMessageReceived;
		void Initialize (IAzureResources azureResources, TransportClientType clientType, string applicationName, string applicationVersion);
		void Register (ITransportMessageHandler handler);
		void Register (System.Collections.Generic.IEnumerable<ITransportMessageHandler> handlers);
	}

	/// <summary>
	/// Disconnected is the first member, so it is the enum's default value.
	/// </summary>
	public enum TransportClientState
	{
		Disconnected,
		Connecting,
		Connected
	}
}
