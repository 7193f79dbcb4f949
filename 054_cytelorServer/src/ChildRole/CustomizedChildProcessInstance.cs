/*
 * Supplies the child-process base class with the IPC types used on the child side: the extended
 * child-to-parent interface and the extended parent-to-child class.
 */
using ChildProcesses;
using cytelor.Server.ParentRole;

namespace cytelor.Server.ChildRole
{
    class CustomizedChildProcessInstance : ChildProcessInstance
    {
        protected override System.Type GetIChildParentIpcType()
        {
            return typeof (IExtendedChildToParentIpc);
        }
        protected override System.Type GetParentChildIpcType()
        {
            return typeof(ExtendedParentToChildIpc);
        }
    }
}
