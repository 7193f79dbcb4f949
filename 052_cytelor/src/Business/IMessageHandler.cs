/*
 * Declares posting and reading messages attached to a portal file.
 */
using System.Collections.Generic;

namespace cytelor.Business
{
    public interface IMessageHandler
    {
        int Post(PortalFile file, string message);
        List<MessageObject> Get(PortalFile file);
    }
}
