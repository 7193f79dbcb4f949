/*
 * Gets a page of example contacts as a list; the route's {Page} and {PageLength} placeholders have
 * the same names as the two int properties.
 */
using AlneBex.ServiceModel.Http.Requests;
using AlneBex.ServiceModel.Relay.Models.Examples;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.Examples
{
    [RequestRoute("/contactexample/page/{Page}/{PageLength}")]
    public class GetContactDetailsPaginatedRequest : IGet<List<ContactDetails>>
    {
        public int Page { get; set; }
        public int PageLength { get; set; }
    }
}
