/*
 * Handles dependent contacts under otapi/dependents, forwarding list, update, create and delete
 * requests to the injected dependent service. The route lambdas are registered in the constructor
 * and use only that service. Update and create bind their request objects with Nancy's model
 * binder, while delete reads the dependent's external id from the route. Every handler converts
 * any exception into a 400 whose reason phrase is the exception message.
 */
using System;
using Nancy;
using Nancy.ModelBinding;
using OTAPI.Module.Services.Dependent;
using AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Dependent;

namespace OTAPI.Module.Module.Contacts
{
    public class DependentsModule : NancyModule
    {
        private readonly IDependentService _dependentService;
        public DependentsModule(IDependentService dependentService)
            : base("otapi/dependents")
        {
            _dependentService = dependentService;
            #region Get
            Get["/"] = args =>
            {
                try
                {
                    // The service receives the current NancyContext and its result is serialized
                    // as-is.
                    return _dependentService.GetDependents(Context);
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
            Put["/{dependentextid}"] = args =>
            {
                try
                {
                    // The id passed to the service is DependentExtId from the bound request
                    // object, not the {dependentextid} route segment.
                    var request = this.Bind<UpdateDependentContactDetailsRequest>();
                    _dependentService.UpdateDependent(request.DependentExtId, request.Dependent);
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
                    var request = this.Bind<CreateDependentContactDetailsRequest>();
                    // Only the Dependent part of the bound request is passed on; the service's
                    // return value is the response body.
                    return _dependentService.CreateDependent(request.Dependent);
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
            Delete["/{dependentextid}"] = args =>
            {
                try
                {
                    // The route value must convert to a Guid; a malformed id throws in the cast
                    // and is reported as a 400.
                    _dependentService.DeleteDependent((Guid)args.dependentextid);
                    // A successful delete answers 204 with no body.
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
