/*
 * Declares a handler that takes a wrapped brokered message and returns a bool.
 */
namespace AlneBex.Client.Queue
{
	public interface IBrokeredMessageHandler
	{
		bool Handle (BrokeredWrapper message);
	}
}
