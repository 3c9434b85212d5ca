/*
 * Reports the app server's start attempt, start and stop by calling AppServer methods that each
 * write an informational event-log entry.
 */
namespace BelnoRen
{
    public class AppServerEventLog
    {
        public static void ReportAttemptStartService()
        {
            // The returned message text is discarded; only the event-log write matters here.
            AppServer.AppServer.AppServerStartAttempted();
        }

        public static void ReportServiceStarted()
        {
            AppServer.AppServer.AppServerStarted();
        }

        public static void ReportServiceStopped()
        {
            AppServer.AppServer.AppServerStopped();
        }
    }
}
