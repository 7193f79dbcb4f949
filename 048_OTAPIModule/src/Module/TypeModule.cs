/*
 * Exposes three read-only GET routes under otapi/types, for event, contact and location types.
 * Each route forwards the request context to the matching type-service method and returns its
 * result. The handlers share only the injected service, and each turns any exception into 400 with
 * the message as reason phrase.
 */
using System;
using Nancy;
using OTAPI.Module.Services.Type;

namespace OTAPI.Module.Module
{
    // Module for retrieving the list of "types" supported by the API
    public class TypeModule : NancyModule
    {
        private readonly ITypeService _typeService;


        public TypeModule(ITypeService typeService) : base("otapi/types")
        {
            _typeService = typeService;

            #region  GET /otapi/types/eventtypes

            // No route here matches GET otapi/types itself; only these three sub-paths are served.
            Get["/eventtypes"] = args =>
            {
                try
                {
                    return _typeService.GetEventTypes(this.Context);
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion

            #region  GET /otapi/types/contacttypes

            Get["/contacttypes"] = args =>
            {
                try
                {
                    return _typeService.GetContactTypes(this.Context);
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion

            #region  GET /otapi/types/locationtypes

            Get["/locationtypes"] = args =>
            {
                try
                {
                    return _typeService.GetLocationTypes(this.Context);
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion
        }
    }
}
