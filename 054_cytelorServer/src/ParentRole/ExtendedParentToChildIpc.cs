/*
 * Service object whose two calls start and stop the server held in Program.ServerManager and
 * report each stage through Program.UpdateStatus. StartServer builds the manager from the
 * connection string and endpoint and initializes its hub. On any failure it prints the exception
 * and exits with code 857. StopServer disposes and clears the manager, then exits with code 0.
 * Each exit runs on a separate task after a two-second pause, so the call itself returns before
 * the process ends.
 */
using System;
using System.ServiceModel;
using ChildProcesses;
using ServiceRegistryHelper;
using System.Threading.Tasks;
using System.Threading;

namespace cytelor.Server.ParentRole
{
  [ServiceBehavior(ConcurrencyMode = ConcurrencyMode.Multiple)]
  public class ExtendedParentToChildIpc : ParentChildIpc, IExtendedParentToChildIpc
  {
    public void StartServer(string displayName, string sqlConnectionString, string portalEndpoint)
    {
      try
      {
        Program.DisplayName = displayName;
        Program.UpdateStatus(ConfigStatus.WaitingForConnections);

        Program.ServerManager = new ServerManager (sqlConnectionString, portalEndpoint);
        Program.ServerManager.InitializeHub();

        Program.UpdateStatus(ConfigStatus.ConnectionsEstablished);
      }
      catch(Exception ex)
      {
        // A failure skips the ConnectionsEstablished status, so the last status reported stays
        // WaitingForConnections.
        Console.WriteLine (ex.ToString ());

        Task.Factory.StartNew(() =>
        {
          Thread.Sleep(2000);
          Environment.Exit(857);
        });
      }
    }

    public void StopServer()
    {
      Program.UpdateStatus(ConfigStatus.Closing);

      if (Program.ServerManager != null)
        Program.ServerManager.Dispose();

      // The manager is cleared even when it was already null, so a repeated stop skips Dispose.
      Program.ServerManager = null;

      Program.UpdateStatus(ConfigStatus.Stopped);

      Task.Factory.StartNew(() =>
      {
        Thread.Sleep(2000);
        Environment.Exit(0);
      });
    }
  }
}
