/*
 * Declares one read returning a SettingsModel for the request context.
 */
using Nancy;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings;

namespace OTAPI.Module.Services.Settings
{
  public interface ISettingsService
  {
    SettingsModel GetSettings(NancyContext context);
  }
}
