/*
 * Abstract base requiring subclasses to implement matching Initialize and Uninitialize steps.
 */
using AlneBex.Client.Transport;

namespace AlneBex.Client.Initialization
{
    public abstract class IXTEVEXModuleInitializer
    {
        public abstract void Initialize();

        public abstract void Uninitialize();
    }
}
