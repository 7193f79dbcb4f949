/*
 * Gets one SettingsModel from /otapi/settings and sends no fields.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Settings
{
    [RequestRoute("/otapi/settings")]
    public class GetSettingsDetailsRequest : IGet<SettingsModel>
    {

    }
}
