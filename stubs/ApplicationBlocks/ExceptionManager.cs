// Stand-in for Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager (not served by
// NuGet): publishes an exception to the trace listeners instead of the Windows event log.
using System;
using System.Diagnostics;

namespace Microsoft.ApplicationBlocks.ExceptionManagement
{
    public static class ExceptionManager
    {
        public static void Publish(Exception exception)
        {
            Trace.WriteLine(exception.GetType().Name + ": " + exception.Message);
        }
    }
}
