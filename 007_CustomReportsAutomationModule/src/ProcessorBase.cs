/*
 * Shares one process-wide pause flag among all processor subclasses, guarded by a single static
 * lock that also acts as the monitor threads wait on. Workers call PauseProcessingWhereRequired to
 * block while paused, and SetPauseStatus changes the flag and wakes every waiter.
 */
using System;

namespace CustomReportsAutomation.Module
{
    public abstract class ProcessorBase
    {
        protected static bool isProcessingPaused = false;

        protected static Object processingLockObj = new Object();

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

        internal static void SetPauseStatus(bool pauseProcessing)
        {
            lock (processingLockObj)
            {
                // An unchanged status returns early, so no pulse is sent and no waiter wakes for
                // nothing.
                if (isProcessingPaused == pauseProcessing)
                {
                    return;
                }

                isProcessingPaused = pauseProcessing;

                // PulseAll wakes every thread blocked in Wait on this lock; each re-reads the flag
                // once it gets the lock back.
                System.Threading.Monitor.PulseAll(processingLockObj);
            }
        }


        internal static void PauseProcessingWhereRequired()
        {
            lock (processingLockObj)
            {
                // The loop sends a thread back to waiting if a resume was followed by another
                // pause before that thread reacquired the lock.
                while (isProcessingPaused)
                {
                    System.Threading.Monitor.Wait(processingLockObj);

                    if (!isProcessingPaused)
                    {
                        return;
                    }
                }
            }
        }
    }
}
