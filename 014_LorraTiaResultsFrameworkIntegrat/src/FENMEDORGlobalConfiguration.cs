/*
 * In-memory copy of the configuration row that FENMEDORIntegration works from.
 * getGlobalConfiguration fills it with the password already decrypted, and
 * OnGlobalConfigurationChanged receives it.
 */
using System;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
    public class FENMEDORGlobalConfiguration : IntegrationGlobalConfigurationSettings
    {
        public bool refreshOnLogin;

        public int refreshInterval;

        public string username;

        public string password;

        public DateTime lastUpdate;

        public bool enabled;

        public string creator;

        public bool notifyOfOrphans;

        public bool useWindowsNotifications;
    }
}
