/*
 * One progress report: stepped reports fill Progress out of Max, others carry only Message.
 */
using System;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
    public class FENMEDORProgressMadeArgs
    {
        public bool IsSteppedProgress;

        public string Message;

        public int Progress;

        public int Max;
    }
}
