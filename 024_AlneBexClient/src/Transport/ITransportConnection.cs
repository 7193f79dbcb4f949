/*
 * Declares one connection over a hybrid connection stream. Enqueue takes an object graph and
 * Dequeue returns a packet, with explicit Read and Write steps, acknowledgement state and the time
 * of the last message.
 */
using System;
using Microsoft.Azure.Relay;
using AlneBex.Client.Tcp;
using AlneBex.ServiceModel.Transport.ToService;

namespace AlneBex.Client.Transport
{
	public interface ITransportConnection : IDisposable
	{
		bool Acknowledged { get; }
		TransportAck Acknowledgement { get; set; }
		bool Connected { get; }
		bool HasUnreadPackets { get; }
		DateTime LastMessage { get; set; }

		void Close ();

		IPacket Dequeue ();

		void Enqueue (object graph);

		void Initialize (HybridConnectionStream stream);

		void Read ();

		void Write ();
	}
}
