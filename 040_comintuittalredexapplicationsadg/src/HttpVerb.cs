/*
 * Names the HTTP methods GET, POST and PUT with the fixed numbers 0, 1 and 2.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway
{
    enum HttpVerb
    {
        GET = 0,
        POST = 1,
        PUT = 2
    }
}
