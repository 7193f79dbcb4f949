/*
 * Serves GET otapi/settings by passing the request context to the settings service and returning
 * its result. Any exception becomes 400 with the exception message as reason phrase. The
 * pipeline's token checks run before this handler.
 */
using System;
using Nancy;
using OTAPI.Module.Services.Settings;

namespace OTAPI.Module.Module
{
    // Module for retrieving the list of "settings" assigned to the authenticated user
    public class SettingsModule : NancyModule
    {
        private readonly ISettingsService _settingsService;

        public SettingsModule(ISettingsService settingsService) : base("otapi/settings")
        {
            _settingsService = settingsService;
            Get["/"] = args =>
            {
                try
                {
                    return _settingsService.GetSettings(this.Context);
                }
                catch (Exception ex)
                {
                    return new Response {StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };
        }
    }
}
