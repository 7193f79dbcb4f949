/*
 * Declares a string lookup by key, which AppSettings serves from the configuration file's
 * appSettings section.
 */
namespace AlneBex.Client.AppSettings
{
    public interface IAppSettings
    {
        string GetValue(string key);
    }
}
