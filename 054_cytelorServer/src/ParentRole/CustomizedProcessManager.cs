/*
 * Supplies the parent-side process manager with the extended IPC types: the child-to-parent class
 * and interface, and the parent-to-child interface.
 */
using ChildProcesses;
using cytelor.Server.ChildRole;

namespace cytelor.Server.ParentRole
{
    class CustomizedProcessManager : ChildProcessManager
    {
        protected override System.Type GetChildParentIpcType()
        {
            return typeof(ExtendedChildToParentIpc);
        }

        protected override System.Type GetIChildParentIpcType()
        {
            return typeof(IExtendedChildToParentIpc);
        }

        protected override System.Type GetIParentChildIpcType()
        {
            return typeof(IExtendedParentToChildIpc);
        }
    }
}
