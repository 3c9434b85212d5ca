using System;

namespace LorraTia.Results.Framework.Utilities
{
    /// <summary>
    /// The log entries that Logging publishes through ExceptionManager, one class per level.
    /// </summary>
    public class ResultsInformation : Exception
    {
        public ResultsInformation(string message) : base(message) { }
    }

    public class ResultsWarning : Exception
    {
        public ResultsWarning(string message) : base(message) { }
    }

    public class ResultsError : Exception
    {
        public ResultsError(string message) : base(message) { }
    }
}
