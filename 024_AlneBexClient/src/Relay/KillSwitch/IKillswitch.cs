/*
 * Declares a kill switch: Fire takes an initiator Guid, and KillEvent handlers receive a Guid.
 */
using System;

namespace AlneBex.Client.Relay.KillSwitch
{
	public interface IHttpKillSwitch
	{
		event KillEventHandler KillEvent;

		Guid Me { get; }

        void Fire(Guid initiator);
	}

	public delegate void KillEventHandler (Guid initiator);
}
