/*
 * Gives each instance a random Guid identity and raises KillEvent for kill requests from any other
 * initiator, ignoring requests that carry its own.
 */
using System;

namespace AlneBex.Client.Relay.KillSwitch
{
    public class HttpKillSwitch : IHttpKillSwitch
    {
        public event KillEventHandler KillEvent;

        public Guid Me { get; }

        public HttpKillSwitch()
        {
            Me = Guid.NewGuid();
        }

        public void Fire(Guid initiator)
        {
            if (!initiator.Equals(Me))
            {
                KillEvent?.Invoke(initiator);
            }
        }
    }
}
