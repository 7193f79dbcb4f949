/*
 * A job type name with string-to-string parameters; no route is attached to it.
 */
using System.Collections.Generic;

namespace PortalService.ServiceModel
{
    #region Request
    public class JobRequest
    {
        public string JobType { get; set; }
        public Dictionary<string, string> parameters { get; set; }
    }
    #endregion
}
