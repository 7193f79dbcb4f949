/*
 * When Ninject loads the module, it registers each class of this assembly against its default
 * interface using Ninject's naming convention.
 */
using Ninject.Modules;
using Ninject.Extensions.Conventions;

namespace AlneBex.ServiceModel.Composition
{
    public class MainModule : NinjectModule
    {
        public override void Load()
        {
            Kernel.Bind(x => x.FromThisAssembly()
            .SelectAllClasses().BindDefaultInterface());
        }
    }
}
