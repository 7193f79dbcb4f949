/*
 * Maps CRUD routes under otapi/calls onto the call service: GET lists by request context, PUT and
 * POST bind a request body, and DELETE takes the id from the route. Each handler catches every
 * exception itself and answers 400 with the message as reason phrase, so failures never reach the
 * pipeline's error hook. The injected service is the only state the handlers share.
 */
using System;
using Nancy;
using Nancy.ModelBinding;
using OTAPI.Module.Services.Call;
using AlneBex.ServiceModel.Http.Requests.OTAPI.Call;

namespace OTAPI.Module.Module
{
    // Module for retrieving the list of "calls" assigned to the authenticated user
    public class CallModule : NancyModule
    {
        private readonly ICallService _callService;

        public CallModule(ICallService callService)
            : base("otapi/calls")
        {
            _callService = callService;
           
            #region  GET /otapi/calls   *also matching /otapi/calls/

            Get["/"] = args =>
            {
                try
                {
                    return _callService.GetCalls(Context);
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };
            #endregion
            #region PUT /otapi/calls/{callid}

            Put["/{callid}"] = args =>
            {
                try
                {
                    var request = this.Bind<UpdateCallDetailsRequest>();
                    // The id sent to the service is the bound request's CallId; the {callid} route
                    // value in args is not read here.
                    _callService.UpdateCall(request.CallId, request.Call);
                    return HttpStatusCode.OK;
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };

            #endregion

            #region  POST /otapi/calls

            Post["/"] = args =>
            {
                try
                {
                    var request = this.Bind<CreateCallDetailsRequest>();
                    // Whatever CreateCall returns becomes the response body.
                    return _callService.CreateCall(request.Call);
                }
                catch (Exception ex)
                {
                    return new Response {StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };

            #endregion

            #region  DELETE /otapi/calls/{callid}

            Delete["/{callid}"] = args =>
            {
                try
                {
                    // args is dynamic, so a segment such as "abc" fails the int conversion inside
                    // the try and ends as 400, while "42" deletes call 42 and answers 204 with no
                    // body.
                    _callService.DeleteCall((int)args.callid);
                    return HttpStatusCode.NoContent;
                }
                catch (Exception ex)
                {
                    return new Response {StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };

            #endregion
        }
    }
}
