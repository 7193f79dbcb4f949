using LinqLayer;

namespace cytelor.Server.Messaging
{
    /// <summary>
    /// Sends an e-mail made from a template through the portal.
    /// </summary>
    public interface IEmailStreamer
    {
        void SendEmailTemplate(ITemplate template);
    }
}
