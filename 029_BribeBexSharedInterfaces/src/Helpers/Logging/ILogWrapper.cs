/*
 * Logging contract with one method per severity. The optional memberName and filePath parameters
 * are filled in at each call site by the caller-info attributes, so implementers can tag messages
 * with where they came from without callers passing anything.
 */
using System.Runtime.CompilerServices;

namespace BribeBex.SharedInterfaces.Helpers.Logging
{
    public interface ILogWrapper
    {
        void Info(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "");

        void Warn(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "");

        void Trace(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "");

        void Error(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "");

        /// <summary>
        /// Overload that also records an exception alongside the message.
        /// </summary>
        void Error(string message, System.Exception ex, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "");

        void Debug(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "");

        void Fatal(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "");
    }
}
