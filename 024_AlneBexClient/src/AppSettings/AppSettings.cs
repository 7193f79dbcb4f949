/*
 * Reads values by key from the application configuration's appSettings section through
 * ConfigurationManager; a key that is not present yields null.
 */
using System.Configuration;

namespace AlneBex.Client.AppSettings
{
	public class AppSettings : IAppSettings
	{
		public AppSettings ()
		{

		}

		public string GetValue (string key)
		{
			return ConfigurationManager.AppSettings [key];
		}
	}
}
