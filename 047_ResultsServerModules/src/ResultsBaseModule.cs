/*
 * Keeps invocation statistics for one module: a total count, a per-method count table and the UTC
 * times of the last completed call and the last attempt. One lock object guards every field. This
 * lets the static instances held by the Nancy modules be updated from concurrent requests and read
 * consistently by the getters.
 */
using Nancy.ModelBinding;
using System;
using System.Collections.Generic;
using System.Web;


namespace ResultsServer.Modules
{
    public class ResultsBaseModule
    {
        /// <summary>
        /// Shared by the modules so binding ignores query string and route values.
        /// </summary>
        internal static readonly BindingConfig BodyOnlyBindingConfig = new BindingConfig { BodyOnly = true };
        protected long numModuleMethodInvocations = 0;
        protected Dictionary<string, long> moduleMethodInvocationTable = new Dictionary<string, long>();
        /// <summary>
        /// DateTime.MinValue stands for "never happened" in both timestamps.
        /// </summary>
        protected DateTime lastMethodInvocation = DateTime.MinValue;
        protected DateTime lastMethodInvocationAttempt = DateTime.MinValue;
        protected object lockObj = new object();

        public ResultsBaseModule()
        {
        }

        public ResultsBaseModule(string modulePath)
        {
        }

        internal void MarkInvocationAttempt(string methodName)
        {
            lock (lockObj)
            {
                lastMethodInvocationAttempt = DateTime.UtcNow;
            }
        }

        internal void IncrementMethodInvocations(string methodName)
        {
            // Rejects null or empty names before taking the lock, so the table never gets an empty
            // key.
            if (string.IsNullOrEmpty(methodName))
            {
                throw new ArgumentException(methodName);
            }

            lock (lockObj)
            {
                numModuleMethodInvocations++;
                lastMethodInvocation = DateTime.UtcNow;
                // The first call for a name stores 1 and later calls add to it. For example, two
                // Upload calls leave Upload at 2, and the total also rises by 2.
                if (moduleMethodInvocationTable.ContainsKey(methodName))
                {
                    moduleMethodInvocationTable[methodName]++;
                }
                else
                {
                    moduleMethodInvocationTable[methodName] = 1L;
                }
            }
        }

        internal DateTime GetLastMethodInvocationTime()
        {
            // Reading under the same lock keeps the 64-bit value from being seen half-written
            // during an update.
            lock (lockObj)
            {
                return lastMethodInvocation;
            }
        }

        internal DateTime GetLastMethodInvocationAttemptTime()
        {
            lock (lockObj)
            {
                return lastMethodInvocationAttempt;
            }
        }

        internal long GetNumMethodInvocations()
        {
            lock (lockObj)
            {
                return numModuleMethodInvocations;
            }
        }
    }
}
