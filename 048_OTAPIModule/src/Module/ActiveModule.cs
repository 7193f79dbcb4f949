using Nancy;

namespace OTAPI.Module.Module
{
    // Module for verifying the OT API is up and running and the Authenticate Endpoint is active
    public class ActiveModule : NancyModule
    {
        public ActiveModule() : base("otapi/active")
        {
            Get["/"] = _ => { return ""; };
        }
    }
}
