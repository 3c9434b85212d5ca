using System;
using System.Collections.Generic;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// An error the caller can do nothing about: it is logged, and the request answers UNKNOWN.
    /// </summary>
    public class UnexpectedException : Exception
    {
        public ApiError code;

        public UnexpectedException(string message, ApiError code = ApiError.UNKNOWN) : base(message)
        {
            this.code = code;
        }

        public UnexpectedException(string message, Exception innerException, ApiError code = ApiError.UNKNOWN) : base(message, innerException)
        {
            this.code = code;
        }

        public UnexpectedException(string message, Dictionary<string, object> data, ApiError code = ApiError.UNKNOWN) : this(message, data, null, code)
        {
        }

        public UnexpectedException(string message, Dictionary<string, object> data, Exception innerException, ApiError code = ApiError.UNKNOWN) : base(message, innerException)
        {
            this.code = code;
            foreach (var entry in data)
            {
                Data[entry.Key] = entry.Value;
            }
        }
    }
}
