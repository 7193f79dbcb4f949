/*
 * An empty subclass of the library's ChildProcess, giving the parent side its own child-process
 * type.
 */
using ChildProcesses;

namespace cytelor.Server.ParentRole
{
    public class CustomizedChildProcess : ChildProcess
    {
    }
}
