/*
 * Gets the validate_token route with no fields and expects a Guid back.
 */
using System;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Auth
{
    [RequestRoute("/otapi/authenticate/validate_token")]
    public class JwtValidationCheckRequest : IGet<Guid>
    {
        
    }
}
