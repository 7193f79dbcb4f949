using System;
using System.Collections.Generic;
using System.Threading;

namespace AlneBex.Jobs
{
    public interface IJobQueue
    {
        void Add(Job job);
        bool Remove(Job job);
    }

    /// <summary>
    /// The service's one job queue: a background thread asks every waiting job's condition once a
    /// second and starts those whose condition holds.
    /// </summary>
    public class JobQueue : IJobQueue
    {
        private readonly List<Job> _waiting = new List<Job>();
        private Thread _thread;

        public static TimeSpan PollInterval { get; set; } = TimeSpan.FromSeconds(1);

        public void Add(Job job)
        {
            lock (_waiting)
            {
                if (!_waiting.Contains(job))
                    _waiting.Add(job);
                if (_thread == null)
                {
                    _thread = new Thread(Poll) { IsBackground = true, Name = "AlneBex.Jobs" };
                    _thread.Start();
                }
            }
        }

        public bool Remove(Job job)
        {
            lock (_waiting)
                return _waiting.Remove(job);
        }

        private void Poll()
        {
            while (true)
            {
                Job[] jobs;
                lock (_waiting)
                    jobs = _waiting.ToArray();
                foreach (var job in jobs)
                {
                    bool ready;
                    try { ready = job.IsReady(); }
                    catch (Exception) { ready = false; }
                    if (ready && Remove(job))
                        job.Run();
                }
                Thread.Sleep(PollInterval);
            }
        }
    }
}
