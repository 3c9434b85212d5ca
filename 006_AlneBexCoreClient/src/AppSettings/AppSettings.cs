/*
 * Looks up appSettings values by key through ConfigurationManager; a missing key gives null.
 */
using System.Configuration;

namespace AlneBex.Core.Client.AppSettings
{
    public class AppSettings : IAppSettings
    {
        public string GetValue(string key)
        {
            return ConfigurationManager.AppSettings[key];
        }
    }
}
