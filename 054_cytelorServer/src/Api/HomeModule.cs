using Nancy;

namespace cytelor.Server.Api
{
    /// <summary>
    /// Module for handling the website root (i.e. "/").
    /// </summary>
    public class HomeModule : NancyModule
    {
        /// <summary>
        /// Constructs an instance of HomeModule.
        /// </summary>
        public HomeModule()
        {
            // The root route answers with a fixed model, so any negotiated format is a plain
            // "hello".
            Get["/"] = _ =>
            {
                return Negotiate.WithModel("hello");
            };
        }
    }
}
