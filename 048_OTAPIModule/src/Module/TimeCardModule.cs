/*
 * Maps time card operations under otapi/timecards onto the injected time card service: GET lists,
 * PUT updates, POST creates and DELETE removes by id. All handlers are constructor-registered
 * lambdas sharing only that service field. Update and create take their data from Nancy's model
 * binder, and delete takes an int id from the route. Each handler turns any exception into a 400
 * with the exception message as reason phrase.
 */
using System;
using Nancy;
using Nancy.ModelBinding;
using OTAPI.Module.Services.TimeCard;
using AlneBex.ServiceModel.Http.Requests.OTAPI.TimeCard;

namespace OTAPI.Module.Module
{
    public class TimeCardModule : NancyModule
    {
        private readonly ITimeCardService _timeCardsService;
        public TimeCardModule(ITimeCardService timeCardsService)
            : base("otapi/timecards")
        {
            _timeCardsService = timeCardsService;
            #region Get
            Get["/"] = args =>
            {
                try
                {
                    return _timeCardsService.GetTimeCards(Context);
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
            Put["/{timecardid}"] = args =>
            {
                try
                {
                    // Bind builds the request from the incoming data; the service gets TimeCardId
                    // from that object, not args.timecardid.
                    var request = this.Bind<UpdateTimeCardDetailsRequest>();
                    _timeCardsService.UpdateTimeCard(request.TimeCardId, request.TimeCard);
                    // An update answers 200 with no body.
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
                    var request = this.Bind<CreateTimeCardDetailsRequest>();
                    // The created time card, or whatever the service returns, is sent back through
                    // content negotiation.
                    return _timeCardsService.CreateTimeCard(request.TimeCard);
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
            Delete["/{timecardid}"] = args =>
            {
                try
                {
                    // The route value must convert to int; a non-numeric id throws in the cast and
                    // comes back as a 400.
                    _timeCardsService.DeleteTimeCard((int)args.timecardid);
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
