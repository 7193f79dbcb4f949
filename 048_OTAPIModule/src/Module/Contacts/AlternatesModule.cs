/*
 * Routes requests under otapi/alternates to the alternate-contact service: GET lists, PUT updates,
 * POST creates and DELETE removes. The handlers are lambdas registered in the constructor and
 * share only the injected service. Each catches any exception and answers 400 with the exception
 * message as reason phrase, so a caller sees the same status whether the input was bad or the
 * service failed.
 */
using System;
using Nancy;
using Nancy.ModelBinding;
using OTAPI.Module.Services.Alternate;
using AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Alternate;

namespace OTAPI.Module.Module.Contacts
{
    public class AlternatesModule : NancyModule
    {
        private readonly IAlternateService _alternateService;
        public AlternatesModule(IAlternateService alternateService)
            : base("otapi/alternates")
        {
            _alternateService = alternateService;
            #region Get
            Get["/"] = args =>
            {
                try
                {
                    // Passing Context gives the service the whole current request, including its
                    // query string and headers.
                    return _alternateService.GetAltContacts(Context);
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
            #region Put
            Put["/{altcontactextid}"] = args =>
            {
                try
                {
                    // Bind fills the request object from the incoming request; the external id
                    // used for the update is read from that object rather than from
                    // args.altcontactextid.
                    var request = this.Bind<UpdateAltContactDetailsRequest>();
                    _alternateService.UpdateAltContact(request.AltContactExtId, request.AltContact);
                    // Update sends back 200 with no body.
                    return HttpStatusCode.OK;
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
            #region Post
            Post["/"] = args =>
            {
                try
                {
                    var request = this.Bind<CreateAltContactDetailsRequest>();
                    // Whatever the service returns is sent back as the response body through
                    // Nancy's content negotiation.
                    return _alternateService.CreateAlternate(request.AltContact);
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
            #region Delete
            Delete["/{altcontactextid}"] = args =>
            {
                try
                {
                    // Alternates are keyed by Guid, whereas appointments and time cards use int
                    // ids; a route value that isn't a valid Guid fails the cast and ends up as a
                    // 400.
                    _alternateService.DeleteAltContact((Guid)args.altcontactextid);
                    return HttpStatusCode.NoContent;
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
