/*
 * Gets one example contact; the {Id} placeholder in the route has the same name as the int Id
 * property.
 */
using AlneBex.ServiceModel.Http.Requests;
using AlneBex.ServiceModel.Relay.Models.Examples;

namespace AlneBex.ServiceModel.Http.Requests.Examples
{
    [RequestRoute("/contactexample/{Id}")]
    public class GetContactDetailsByIdRequest : IGet<ContactDetails>
    {
        public int Id { get; set; }
    }
}
