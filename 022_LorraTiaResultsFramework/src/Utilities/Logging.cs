/*
 * Publishes information, warning and error messages through ExceptionManager, wrapping each in its
 * own Results type; the last object of each kind stays in a public static field, replaced on every
 * call.
 */
using System;
using Microsoft.ApplicationBlocks.ExceptionManagement;
using System.Windows.Forms;

namespace LorraTia.Results.Framework.Utilities
{
    public static class Logging
    {
        public static ResultsInformation ri;
        public static ResultsWarning rw;
        public static ResultsError rs;

        public static void InfoLog(String s)
        {
            ri = new ResultsInformation(s);
            ExceptionManager.Publish(ri);
        }

        public static void WarningLog(String s)
        {
            rw = new ResultsWarning(s);
            ExceptionManager.Publish(rw);
        }

        public static void ErrorLog(String s)
        {
            rs = new ResultsError(s);
            ExceptionManager.Publish(rs);
        }
    }
}
