/*
 * Carries a user-facing validation error: the offending field, a message for the user and an
 * optional developer message, with the field name also used as Message.
 */
using System;
using System.Web;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Exception indicating that a user error occurred
    /// </summary>
    public class ValidationException : Exception
    {
        public string exceptionField;
        public string userMessage;
        public string devMessage;

        public ValidationException(string field, string message, string developerMessage = null)
            : base(field)
        {
            exceptionField = field;
            userMessage = message;
            devMessage = developerMessage;
        }
    }

}
