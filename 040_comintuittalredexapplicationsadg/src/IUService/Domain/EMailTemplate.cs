/*
 * Holds the sender, subject and body for an email. ccSender is a plain Boolean that defaults to
 * false.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class EMailTemplate
    {
        public string sender { get; set; }
        public string subject { get; set; }
        public string body { get; set; }
        public Boolean ccSender { get; set; }
    }
}
