/*
 * Wraps the Nancy.OData AsOData formatter. Its NotImplementedException for Atom feeds becomes an
 * InvalidRequestException asking the client to send an Accept header for JSON. Any other
 * NotImplementedException is rethrown unchanged.
 */
using Nancy;
using Nancy.OData;
using System.Collections.Generic;

namespace AlneBex.Client.OData
{
    public static class ResponseFormatterExtensions
    {
        public static Response AsOData<T>(this IResponseFormatter formatter,
            IEnumerable<T> modelItems, HttpStatusCode code = HttpStatusCode.OK)
        {
            try
            {
                return ODataExtensions.AsOData<T>(formatter, modelItems, code);
            }
            catch (System.NotImplementedException ex)
            {
                if (ex.Message == "Atom feeds not implemented")
                    throw new InvalidRequestException("Invalid request, please set your Accept header to `application/json`");

                throw;
            }
        }
    }
}
