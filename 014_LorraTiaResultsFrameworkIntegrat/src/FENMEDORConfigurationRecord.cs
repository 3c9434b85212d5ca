/*
 * Maps the single shared FENMEDOR configuration row to nullable fields that RelationalMapping
 * reads, fills from a request, validates and persists. FENMEDORIntegration builds it from
 * QueryParams for each read or update. It also uses the current_sync_owner and last_check_in
 * columns as a cross-machine sync lock and heartbeat.
 */
using System;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
    [MappingClass("results_fenmedor_configuration")]
    [Revision("1.0.0.0")]
    public class FENMEDORConfigurationRecord : RelationalMapping
    {
        #region "Mapped Fields"

        [Field("pk_config_identifier")]
        [SqlType("int")]
        [NotNull]
        [PrimaryKey]
        public int? primaryKey;

        [Field("fk_userid")]
        [SqlType("varchar", 20)]
        [NotNull]
        public string userID;

        [Field("refresh_on_login")]
        [SqlType("bit")]
        [NotNull]
        public bool? refreshOnLogin;

        [Field("refresh_interval")]
        [SqlType("int")]
        [NotNull]
        public int? refreshInterval;

        [Field("fenmedor_master_username")]
        [SqlType("varchar", 256)]
        [NotNull]
        public string username;

        /// <summary>
        /// Stored encrypted: FENMEDORIntegration passes the value through r4w_crypt when saving and
        /// r4w_uncrypt when loading.
        /// </summary>
        [Field("fenmedor_master_password")]
        [SqlType("varchar", 256)]
        [NotNull]
        public string password;

        /// <summary>
        /// Start of the next sales window; it moves forward only after a sync reaches its end
        /// without an exception.
        /// </summary>
        [Field("last_updated")]
        [SqlType("datetime")]
        [NotNull]
        public DateTime? lastUpdated;

        [Field("integration_enabled")]
        [SqlType("bit")]
        [NotNull]
        public bool? integrationEnabled;

        [Field("orphan_notifications")]
        [SqlType("bit")]
        public bool? orphanNotifications;

        [Field("os_notifications")]
        [SqlType("bit")]
        public bool? useWindowsNotifications;

        /// <summary>
        /// Machine name of the sync holder; empty or whitespace means no sync is running.
        /// </summary>
        [Field("current_sync_owner")]
        [SqlType("varchar", 256)]
        public string currentSyncOwner;

        /// <summary>
        /// Heartbeat written in UTC every 10 seconds by the syncing machine.
        /// </summary>
        [Field("last_check_in")]
        [SqlType("datetime")]
        public DateTime? lastCheckIn;
        #endregion

        public FENMEDORConfigurationRecord(QueryParams q) : base(q)
        {
        }

        /// <summary>
        /// The configuration row has no derived fields.
        /// </summary>
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
            // Only refresh_interval is checked. 1 passes and 0 throws, so the update loop never
            // sleeps for zero minutes.
            if (this.refreshInterval < 1)
            {
                throw new ValidationException("refresh_interval", "Value cannot be less than 1 minute.");
            }
        }
    }
}
