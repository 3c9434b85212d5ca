/*
 * Signals failed authentication, with constructors for no arguments, a message, or a message plus
 * the causing exception.
 */
using System;

namespace AlneBex.Core.Client.Authentication.Exceptions
{
    public class AuthenticationFailedException : Exception
    {
        public AuthenticationFailedException()
        {
        }

        public AuthenticationFailedException(String message)
            : base(message)
        {
        }

        public AuthenticationFailedException(String message, Exception innerException)
            : base(message, innerException)
        {
        }
    }
}
