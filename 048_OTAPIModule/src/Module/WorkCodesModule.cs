/*
 * Offers one read-only route, GET on otapi/workCodes, which passes the current NancyContext to the
 * work code service and returns the result unchanged. If the service throws, the handler answers
 * 400 with the exception message as its reason phrase.
 */
using System;
using Nancy;
using OTAPI.Module.Services.WorkCode;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;

namespace OTAPI.Module.Module
{
    public class WorkCodesModule : NancyModule
    {
        private readonly IWorkCodeService _workCodeService;
        public WorkCodesModule(IWorkCodeService workCodeService)
            : base("otapi/workCodes")
        {
            _workCodeService = workCodeService;
            #region Get
            Get["/"] = args =>
            {
                try
                {
                    return _workCodeService.GetWorkCodes(Context);
                }
                catch (System.Exception ex)
                {
                    return new Response
                    {
                        StatusCode = HttpStatusCode.BadRequest,
                        ReasonPhrase = ex.Message,
                    };
                }
            };
            #endregion
        }
    }
}
