/*
 * Gets location types from /otapi/types/locationtypes as a list of fully qualified
 * LocationTypeModel and carries no input.
 */
using System;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Type
{
    [RequestRoute("/otapi/types/locationtypes")]
    public class GetLocationTypeDetailsRequest : IGet<List<AlneBex.ServiceModel.Relay.Models.OTAPIModels.Type.LocationTypeModel>>
    {

    }
}
