/*
 * Forwards log messages to the static DelegateAction on background tasks, joining the message and
 * onexception with a line break. The lock lets only one call run at a time, but the tasks may
 * start in any order. Exceptions thrown by the handler are written to the console.
 */
using System;
using System.Threading.Tasks;

namespace cytelor
{
    public class InterprocessDelegate
    {
        public static Action<string, string> DelegateAction;

        private static object channelLock = new object();

        public static void LogMessage(string level, string message, string onexception)
        {
            Task.Factory.StartNew(() =>
            {
                lock (channelLock)
                {
                    try
                    {
                        if (DelegateAction != null) DelegateAction(level, message + "\r\n" + onexception);
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine(ex.ToString());
                    }
                }
            });
        }
    }
}
