namespace cytelor.Server.Messaging
{
    /// <summary>
    /// Handles the portal queue's messages of its labels; false when the label is not its own.
    /// </summary>
    public interface IBrokeredMessageHandler
    {
        bool Handle(BrokeredWrapper wrapper);
    }
}
