using AlneBex.Jobs;
using Common.Logging;
using AlroLor.Module;
using AlneBex.DAL;

using Ninject.Modules;
namespace AlroLor.Module
{
    public abstract class ProcessorBase
    {
        public ProcessorBase()
        {
        }

        #region Pause / Resume Processing

        /// <summary>
        /// Indidates whether or not we are pausing drop processing
        /// </summary>
        protected static bool isProcessingPaused = false;

        /// <summary>
        /// Protects accesses to the pausing variable
        /// </summary>
        protected static object processingLockObj = new object();

        /// <summary>
        /// The thread whose processing holds the pause
        /// </summary>
        private static System.Threading.Thread pauseHolder;

        /// <summary>
        /// Indicates whether or not we are pausing drop processing
        /// </summary>
        internal static bool IsProcessingPaused
        {
            get
            {
                lock (processingLockObj)
                {
                    return isProcessingPaused;
                }
            }
        }

        /// <summary>
        /// Requests that drop processing be paused or resumed
        /// </summary>
        internal static void SetPauseStatus(bool pauseProcessing)
        {
            // Setting the current value again returns early, so waiting threads are not woken for
            // nothing. Taking the pause waits while another processor holds it, so that the check
            // and the take are one step and two processors never hold it at once. Only the thread
            // that took it releases it (a job's run ends on its own thread): a job canceled before
            // it ran ends elsewhere, and its result handler releases nothing.
            lock (processingLockObj)
            {
                while (pauseProcessing && isProcessingPaused)
                    System.Threading.Monitor.Wait(processingLockObj);
                if (isProcessingPaused == pauseProcessing || !pauseProcessing && pauseHolder != System.Threading.Thread.CurrentThread)
                    return;

                isProcessingPaused = pauseProcessing;
                pauseHolder = pauseProcessing ? System.Threading.Thread.CurrentThread : null;

                // Wake up the sleepers
                System.Threading.Monitor.PulseAll(processingLockObj);
            }
        }

        /// <summary>
        /// Pauses all thread-based drop processing, if requested 
        /// </summary>
        internal static void PauseProcessingWhereRequired()
        {
            lock (processingLockObj)
            {
                while (isProcessingPaused)
                {
                    // Wait releases the lock while sleeping, which lets SetPauseStatus acquire it.
                    // The loop re-checks the flag after each wake-up.
                    System.Threading.Monitor.Wait(processingLockObj);
                    if (isProcessingPaused == false)
                        break;
                }
            }
        }
        #endregion
    }
}
