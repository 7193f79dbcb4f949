/*
 * Runs a delegate on a new task and blocks the caller for at most the given seconds; on timeout it
 * throws TimeoutException, or returns quietly when throwError is false.
 */
using System;
using System.Threading.Tasks;

public static class ExtensionMethods
{
    public static T Wait<T>(this Func<T> task, int seconds = 60, bool throwError = true)
    {
        T result = default;
        var t = Task.Factory.StartNew(task);
        if (!t.Wait(TimeSpan.FromSeconds(seconds)))
        {
            // The timed-out task is not cancelled and keeps running; the generic overload then
            // returns default(T), such as null or 0.
            if (throwError)
                throw new TimeoutException($"Task timed out after {seconds} seconds");
            else
                return result;
        }

        result = t.Result;
        return result;
    }

    public static void Wait(this Action task, int seconds = 60, bool throwError=true)
    {
        var t = Task.Factory.StartNew(task);
        if (!t.Wait(TimeSpan.FromSeconds(seconds)) && throwError)
            throw new TimeoutException($"Task timed out after {seconds} seconds");
    }
}
