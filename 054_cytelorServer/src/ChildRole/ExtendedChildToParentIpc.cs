using System;
using ChildProcesses;
using ServiceRegistryHelper;

namespace cytelor.Server.ChildRole
{
    /// <summary>
    /// Handles calls a child makes to its parent over IPC. Each one forwards to cytelorStartUp.
    /// </summary>
    public class ExtendedChildToParentIpc : ChildParentIpc , IExtendedChildToParentIpc
    {
        public void LogMessage(string configName, string level, string message)
        {
	        message = message.Replace(Environment.NewLine, " ");//these will blow up the file writer
			// Blank or whitespace-only messages are dropped. Others are prefixed with the config
			// name, e.g. "cfg : text".
			if(!string.IsNullOrWhiteSpace(message))
	            cytelorStartUp.LogStuff(level, configName + " : " + message);
        }

        public void UpdateChildStatus(string configName, ConfigStatus status)
        {
            cytelorStartUp.UpdateServiceStatus(configName, status);
        }

        public void PostDatabaseUpdatedNotification(string version)
        {
            cytelorStartUp.NotifyProgramToUpdate(version);
        }
    }
}
