/*
 * Holds the JSON shapes for license requests and replies, the encrypted offline cache of
 * properties and the session entries in the tracking file.
 */
using System;
using System.Collections.Generic;

namespace LorraTia.Results.Licensing.Client
{
    public class PublicRequest
    {
    }

    public class PublicResponse
    {
        /// <summary>
        /// Starts true, so a reply without a success field deserializes as a success.
        /// </summary>
        public bool success = true;
    }

    public class CheckLicenseRequest : PublicRequest
    {
        public string licenseKey;
    }

    public class CheckLicenseResponse : PublicResponse
    {
        public Dictionary<string, object> LicenseProperties;
    }

    /// <summary>
    /// Stored encrypted in properties.dat, and LastConnection sets the start of the 14-day offline
    /// limit.
    /// </summary>
    public class PropertiesCache
    {
        public Dictionary<string, object> properties;
        public DateTime LastConnection;
    }

    /// <summary>
    /// Together, username and guid identify one login, where guid is the per-process id made in
    /// init.
    /// </summary>
    public class Tracking
    {
        public string username;
        public string guid;
        public DateTime loginTime;
    }

    public class VersionResponse
    {
        public string released;
    }
}
