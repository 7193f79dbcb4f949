using otpnet;

namespace cytelor.Server.Messaging
{
    /// <summary>
    /// Handles the otpnet messages of its kind; false when the message is not its own.
    /// </summary>
    public interface INetworkMessageHandler
    {
        bool Handle(Message message);
    }
}
