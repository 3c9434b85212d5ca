/*
 * Attaches continuations that run only when a task is canceled, runs to completion, or faults,
 * using the matching TaskContinuationOptions flag. The continuation task is discarded, so callers
 * can neither await it nor observe its exceptions. When the condition does not hold, the
 * continuation is itself canceled and the action never runs.
 */
using System;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Extensions
{
    public static class TaskExtensions
    {
        public static void OnCanceled<T>(this Task<T> task, Action<Task<T>> action)
        {
            task.ContinueWith(action, TaskContinuationOptions.OnlyOnCanceled);
        }

        public static void OnCanceled(this Task task, Action<Task> action)
        {
            task.ContinueWith(action, TaskContinuationOptions.OnlyOnCanceled);
        }

        public static void OnCompleted(this Task task, Action<Task> action)
        {
            task.ContinueWith(action, TaskContinuationOptions.OnlyOnRanToCompletion);
        }

        public static void OnCompleted<T>(this Task<T> task, Action<Task<T>> action)
        {
            task.ContinueWith(action, TaskContinuationOptions.OnlyOnRanToCompletion);
        }

        public static void OnFaulted<T>(this Task<T> task, Action<Task<T>> action)
        {
            task.ContinueWith(action, TaskContinuationOptions.OnlyOnFaulted);
        }

        public static void OnFaulted(this Task task, Action<Task> action)
        {
            task.ContinueWith(action, TaskContinuationOptions.OnlyOnFaulted);
        }
    }
}
