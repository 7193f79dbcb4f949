/*
 * Declares a relay listener that is set up from Azure resources, started with Listen, stopped with
 * Stop, and reports whether it is running.
 */
using Microsoft.Azure.Relay;
using Nancy.Hosting.Wcf;
using AlneBex.Client.Azure;
using AlneBex.Client.Relay.KillSwitch;

namespace AlneBex.Client.Relay
{
	public interface IHttpRelayListener
	{
		bool IsRunning { get; }

		void Initialize (IAzureResources azureResources);

		void Listen ();

		void Stop ();
	}
}
