using Ninject.Modules;

namespace AlneBex.Jobs
{
    /// <summary>Loaded by the service's kernel with the other modules: each IJob asked for is a new job on the one queue.</summary>
    public class JobsModule : NinjectModule
    {
        public override void Load()
        {
            Bind<IJobQueue>().To<JobQueue>().InSingletonScope();
            Bind<IJob>().To<Job>();
        }
    }
}
