/*
 * Wraps the Nancy OData formatter so that an unimplemented Atom feed reaches the caller as an
 * InvalidRequestException asking for JSON.
 */
using Nancy;
using Nancy.OData;
using System;
using System.Collections.Generic;

namespace AlneBex.Core.Client.OData
{
    public static class ResponseFormatterExtensions
    {
        public static Response AsOData<T>(this IResponseFormatter formatter, IEnumerable<T> modelItems, HttpStatusCode code = HttpStatusCode.OK)
        {
            try
            {
                return ODataExtensions.AsOData(formatter, modelItems, code);
            }
            catch(System.NotImplementedException e)
            {
                // Matches on the exact message text; any other NotImplementedException is rethrown
                // unchanged, with its stack trace.
                if (e.Message == "Atom feeds not implemented")
                    throw new InvalidRequestException("Invalid request, please set your Accept header to `application/json`");

                throw;
            }
        }
    }
}
