/*
 * Gets countries from /otapi/countries as a list of CountryModel, which is written fully
 * qualified, and takes no input.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Country;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Country
{
    [RequestRoute("/otapi/countries")]
    public class GetCountryRequestDetails : IGet<List<AlneBex.ServiceModel.Relay.Models.OTAPIModels.Country.CountryModel>>
    {

    }
}
