using System;
using System.Threading.Tasks;

namespace AlneBex.Jobs
{
    /// <summary>
    /// A unit of work that waits in the job queue until its condition holds, then runs once on its own task.
    /// The callbacks run after the work, the one for the outcome first, then OnAnyResult.
    /// </summary>
    public interface IJob
    {
        string Name { get; }
        bool Canceled { get; }

        IJob SetName(string name);
        IJob ExecuteOnCondition(Func<bool> condition);
        IJob SetWork(Action work);
        IJob OnFaulted(Action<Task> action);
        IJob OnCompleted(Action<Task> action);
        IJob OnCanceled(Action<Task> action);
        IJob OnAnyResult(Action<Task> action);

        /// <summary>Puts the job in the queue; it runs the next time the queue finds its condition true.</summary>
        IJob Enqueue();

        /// <summary>Takes the job out of the queue; a run in progress finishes and ends as canceled.</summary>
        void Cancel();
    }
}
