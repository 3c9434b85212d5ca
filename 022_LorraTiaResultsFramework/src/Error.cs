using System;
using System.Collections.Generic;
using Microsoft.ApplicationBlocks.ExceptionManagement;
using System.Threading;
using System.Collections.Concurrent;
using Newtonsoft.Json;
using System.IO;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Exception logging
    /// </summary>
    public static class Errors
    {
        /// <summary>
        /// Written by log on any thread and drained only by logThread.
        /// </summary>
        private static ConcurrentQueue<System.Exception> exceptionQueue;
        private static EventWaitHandle logWait;
        private static Thread logThread;

        public static bool isInitialized = false;

        /// <summary>
        /// Starts error logging thread and sets isInitialized to true.  If init() is not called before log(), exception will be lost.
        /// </summary>
        public static void init()
        {
            //Initialize Logging
            exceptionQueue = new ConcurrentQueue<System.Exception>();
            // ManualReset keeps the handle signaled until the loop resets it, so no enqueue is
            // missed while the loop is busy writing.
            logWait = new EventWaitHandle(false, EventResetMode.ManualReset);
            // This is a background thread that loops forever, so it does not keep the process alive.
            // Calling init twice starts a second writer.
            logThread = new Thread(logLoop);
            logThread.IsBackground = true;
            logThread.Start();

            isInitialized = true;
        }

        /// <summary>
        /// Truncates the given string to the provided length.
        /// </summary>
        /// <param name="input">The string to be truncated</param>
        /// <param name="maxLength">The desired length of the returned string</param>
        /// <returns>The truncated string with length &lt;= maxLength</returns>
        public static string truncate(this String input, int maxLength)
        {
            try
            {
                // A negative maxLength makes Substring throw ArgumentOutOfRangeException, which is
                // not caught.
                if (!String.IsNullOrEmpty(input) && input.Length > maxLength)
                {
                    return input.Substring(0, maxLength);
                }
                else
                {
                    return input;
                }
            }
            catch (NullReferenceException)
            {
                // Returns an empty string for null input only if a null reference escapes the
                // check above. Otherwise a null input is returned as is.
                return input ?? "";
            }
        }
        public static void logLoop()
        {
            try
            {
                while (true)
                {
                    logWait.WaitOne(Timeout.Infinite);

                    //Try to drain error log
                    while (exceptionQueue.Count > 0)
                    {

                        // Exceptions are serialized with Json.NET and appended one per entry,
                        // separated by a dashed line.
                        Exception toLog = null;
                        //Break out if we cant dequeue
                        if (!exceptionQueue.TryDequeue(out toLog)) { break; }

                        try
                        {
                            var obj = JsonConvert.SerializeObject(toLog);
                            // An entry that cannot be serialized or written is dropped, and the
                            // logging thread carries on.
                            File.AppendAllText(Path.Combine(Config.path, "error.log"), obj + "\r\n----------\r\n");
                        }
                        catch (Exception)
                        {
                        }
                    }
                    // An item enqueued between the last drain and this Reset waits until the next
                    // log call signals again.
                    logWait.Reset();
                }

            }
            catch (ThreadAbortException)
            {
                // This path is built by concatenation, not Path.Combine, so it relies on
                // Config.path ending in a separator.
                File.AppendAllText(Config.path + "error.log", "Error logging thread terminated\r\n----------\r\n");
            }
        }

        /// <summary>
        /// Queues the given exception to be logged.
        /// </summary>
        /// <param name="ex">The exception to be logged</param>
        public static void log(System.Exception ex)
        {
            // Throws NullReferenceException if init has not run, because the queue and handle are
            // still null.
            exceptionQueue.Enqueue(ex);
            logWait.Set();
        }
    }


    /// <summary>
    /// Represents an expception with user/dev messages and a unique API error code
    /// </summary>
    public class ApiException : System.Exception
    {
        public string user;

        public string dev; 

        /// <summary>
        /// Error codes
        /// </summary>
        public ApiError code;

        /// <summary>
        /// All optional, so new ApiException() gives code UNKNOWN with no messages.
        /// </summary>
        public ApiException(string user = null, string dev = null, ApiError eCode = ApiError.UNKNOWN)
            : base() 
        {
            this.user = user;
            this.dev = dev;
            this.code = eCode;
        }

        public ApiException(Exception innerException, string user = null, string dev = null, ApiError eCode = ApiError.UNKNOWN) : base("", innerException)
        {
            this.user = user;
            this.dev = dev;
            this.code = eCode;
        }

        /// <summary>
        /// These two overloads leave code at its default enum value and user and dev at null.
        /// </summary>
        public ApiException(string message) : base(message) { }
        public ApiException(string message, Exception innerException) : base(message, innerException) { }


        /// <summary>
        /// Print a formatted exception
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // The time shown is when ToString runs, not when the exception was thrown.
            return $"Time:                        {System.DateTime.Now}\r\n" +
            $"Error Code:                  {code}\r\n" +
            $"User Message:                {user ?? ""}\r\n" +
            $"Dev Message:                 {dev ?? ""}\r\n" +
            (InnerException != null ? ($"Inner Exception Type:        {InnerException.GetType().Name}\r\n") : "") +
            (InnerException != null ? ($"Inner Exception Message:     {InnerException.Message ?? ""}\r\n") : "") +
            (InnerException != null ? ($"Inner Exception Source:      {InnerException.Source ?? ""}\r\n") : "") +
            (InnerException != null ? ($"Inner Exception Target:      {InnerException.TargetSite?.ToString() ?? ""}\r\n") : "") +
            (InnerException != null ? ($"Inner Exception Help Link:   {InnerException.HelpLink ?? ""}\r\n") : "") +
            (InnerException != null ? ($"Inner Exception Stack Trace: <<<\r\n{InnerException.StackTrace ?? ""}\r\n>>>\r\n") : "");
        }
    }
}
