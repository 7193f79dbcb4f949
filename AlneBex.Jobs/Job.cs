using System;
using System.Threading.Tasks;

namespace AlneBex.Jobs
{
    public class Job : IJob
    {
        private readonly IJobQueue _queue;
        private Func<bool> _condition = () => true;
        private Action _work = () => { };
        private Action<Task> _onFaulted, _onCompleted, _onCanceled, _onAnyResult;

        public Job(IJobQueue queue)
        {
            _queue = queue;
        }

        public string Name { get; private set; }
        public bool Canceled { get; private set; }

        public IJob SetName(string name) { Name = name; return this; }
        public IJob ExecuteOnCondition(Func<bool> condition) { _condition = condition; return this; }
        public IJob SetWork(Action work) { _work = work; return this; }
        public IJob OnFaulted(Action<Task> action) { _onFaulted = action; return this; }
        public IJob OnCompleted(Action<Task> action) { _onCompleted = action; return this; }
        public IJob OnCanceled(Action<Task> action) { _onCanceled = action; return this; }
        public IJob OnAnyResult(Action<Task> action) { _onAnyResult = action; return this; }

        public IJob Enqueue()
        {
            lock (this)
            {
                if (!Canceled)
                {
                    _queue.Add(this);
                    return this;
                }
            }
            // Canceled after its last run, before it was put back (say, while its OnAnyResult ran): it ends here.
            Finish(Task.FromCanceled(new System.Threading.CancellationToken(true)));
            return this;
        }

        public void Cancel()
        {
            bool waiting;
            lock (this)
            {
                Canceled = true;
                waiting = _queue.Remove(this);
            }
            // A job still waiting ends here; one that is running ends when its work returns.
            if (waiting)
                Finish(Task.FromCanceled(new System.Threading.CancellationToken(true)));
        }

        /// <summary>Asked by the queue on each round.</summary>
        internal bool IsReady()
        {
            return !Canceled && _condition();
        }

        /// <summary>Runs the work on its own task, and then the callbacks on the same thread; the queue has already taken the job out.</summary>
        internal Task Run()
        {
            return Task.Run(() =>
            {
                var task = new Task(_work);
                task.RunSynchronously();
                Finish(Canceled && !task.IsFaulted ? Task.FromCanceled(new System.Threading.CancellationToken(true)) : task);
            });
        }

        private void Finish(Task task)
        {
            if (task.IsCanceled) _onCanceled?.Invoke(task);
            else if (task.IsFaulted) _onFaulted?.Invoke(task);
            else _onCompleted?.Invoke(task);
            _onAnyResult?.Invoke(task);
        }
    }
}
