/*
 * Nancy module answering POST /kill/{initiator} by parsing the segment as a Guid and firing the
 * kill switch. A segment that is not a valid Guid makes the Guid constructor throw.
 */
using Nancy;
using System;
using AlneBex.Client.Relay.KillSwitch;

namespace AlneBex.Client.Relay.Listener
{
    public class HttpRelayKillModule : NancyModule
    {
        public HttpRelayKillModule(IHttpKillSwitch killSwitch)
            : base("kill")
        {
            Post["/{initiator}"] = x =>
            {
                killSwitch.Fire(new Guid(x.Initiator));
                return true;
            };
        }
    }
}
