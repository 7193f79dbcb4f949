/*
 * Ninject module that binds every class in this assembly to its matching I-prefixed interface,
 * such as DocManager to IDocManager.
 */
using Ninject.Extensions.Conventions;
using Ninject.Modules;

namespace AlneBex.DMS.Composition
{
    public class MainModule : NinjectModule
    {
        public override void Load()
        {
            Kernel.Bind(x =>
            {
                x.FromThisAssembly()
                    .SelectAllClasses()
                    .BindDefaultInterface();
            });
        }
    }
}
