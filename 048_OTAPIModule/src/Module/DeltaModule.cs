/*
 * Handles POST otapi/delta: it parses the raw body as JSON into GetDeltaRequest, turns the begin
 * and end dates into UTC instants and asks the delta service for changes to the named entity type
 * between them. Malformed JSON or a missing RequestData throws, and the request ends as 400.
 */
using System;
using System.Globalization;
using Nancy;
using OTAPI.Module.Services.Contact;
using Nancy.Extensions;
using Newtonsoft.Json;
using Nancy.IO;
using AlneBex.ServiceModel.Http.Requests.OTAPI;

namespace OTAPI.Module.Module
{
    //Endpoint for retrieving changed data for client-side caching and offline use
    public class DeltaModule : NancyModule
    {
        private readonly IDeltaService _deltaService;

        public DeltaModule(IDeltaService deltaService) : base("otapi/delta")
        {
            _deltaService = deltaService;

            Post["/"] = args =>
            {
                try
                {
                    var request =
                        JsonConvert.DeserializeObject<GetDeltaRequest>(RequestStream.FromStream(Request.Body).AsString());
                    var requestData = request.RequestData;

                    // normalize all dates to UTC without offset
                    const string format = "{0:yyyyMMddHHmmssfff}Z+00:00";
                    // Only the clock digits survive the format: the incoming value's kind or
                    // offset is dropped, precision below a millisecond is cut, and the fixed
                    // Z+00:00 suffix declares the digits UTC.
                    var beginDate = string.Format(format, requestData.BeginDate);
                    var endDate = string.Format(format, requestData.EndDate);

                    const string parsingFormat = "yyyyMMddHHmmssfff'Z'zzz";
                    // The string carries an offset, so AssumeLocal has no effect: digits reading
                    // 09:30:00.000 parse as the instant 09:30 UTC, held in the server's local
                    // time.
                    var begin = DateTime.ParseExact(beginDate, parsingFormat, null,
                        DateTimeStyles.AssumeLocal);
                    var end = DateTime.ParseExact(endDate, parsingFormat, null, DateTimeStyles.AssumeLocal);

                    return _deltaService.GetDeltaForEntityType(requestData.EntityType, begin, end, Context);
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };
        }
    }
}
