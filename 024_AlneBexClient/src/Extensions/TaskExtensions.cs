/*
 * Attaches an action to a Task or Task<T> that runs only when the task ends canceled, runs to
 * completion or faults. Each method wraps ContinueWith with the matching OnlyOn option, and when
 * the task ends another way the continuation is canceled and the action never runs. The
 * continuation task is not returned, so callers cannot await the action or observe an exception it
 * throws.
 */
using System;
using System.Threading.Tasks;

namespace AlneBex.Client.Extensions
{
	public static class TaskExtensions
	{
		public static void OnCanceled<T> (this Task<T> task, Action<Task<T>> action)
		{
			task.ContinueWith (action, TaskContinuationOptions.OnlyOnCanceled);
		}

		public static void OnCanceled (this Task task, Action<Task> action)
		{
			task.ContinueWith (action, TaskContinuationOptions.OnlyOnCanceled);
		}

		public static void OnCompleted (this Task task, Action<Task> action)
		{
			task.ContinueWith (action, TaskContinuationOptions.OnlyOnRanToCompletion);
		}

		public static void OnCompleted<T> (this Task<T> task, Action<Task<T>> action)
		{
			task.ContinueWith (action, TaskContinuationOptions.OnlyOnRanToCompletion);
		}

		public static void OnFaulted<T> (this Task<T> task, Action<Task<T>> action)
		{
			task.ContinueWith (action, TaskContinuationOptions.OnlyOnFaulted);
		}

		public static void OnFaulted (this Task task, Action<Task> action)
		{
			task.ContinueWith (action, TaskContinuationOptions.OnlyOnFaulted);
		}
	}
}
