/*
 * Exception raised when a client request cannot be served as sent.
 */
using System;

namespace AlneBex.Core.Client.OData
{
    public class InvalidRequestException : Exception
    {
        public InvalidRequestException(string message) : base(message)
        { }
    }
}
