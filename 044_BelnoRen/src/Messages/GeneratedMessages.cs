/*
 * Defines two public enums of fixed numeric codes with mostly matching member names: Facilities,
 * numbered from 256, and Categories, numbered from 1. No behavior lives here.
 */
using System.Diagnostics.CodeAnalysis;
using System.Security.AccessControl;
using System.Security.Permissions;

namespace BelnoRen.Messages
{
    /// <summary>
    /// Values run consecutively from 256 to 261. OldSDK (260) has no counterpart in Categories, so
    /// not every member here has a same-named member there.
    /// </summary>
    [SuppressMessage("Microsoft.Design", "CA1028:EnumStorageShouldBeInt32", Justification = "To ensure compat w/ exceptions")]
    [SuppressMessage("Microsoft.Naming", "CA1700:DoNotNameEnumValuesReserved", Justification = "To ensure compat w/ exceptions")]
    public enum Facilities
    {
        ///<summary>General</summary>
        General = 256,
        ///<summary>Shared</summary>
        Shared = 257,
        ///<summary>Server</summary>
        Server = 258,
        ///<summary>Client</summary>
        Client = 259,
        ///<summary>OldSDK</summary>
        OldSDK = 260,
        ///<summary>AppServer</summary>
        AppServer = 261
    }
    /// <summary>
    /// Values run 1 to 5 without gaps, so AppServer is 5 here but 261 in Facilities. Match members
    /// by name, not by a fixed offset, because OldSDK shifts the numbering.
    /// </summary>
    [SuppressMessage("Microsoft.Design", "CA1028:EnumStorageShouldBeInt32", Justification = "To ensure compat w/ exceptions")]
    [SuppressMessage("Microsoft.Naming", "CA1700:DoNotNameEnumValuesReserved", Justification = "To ensure compat w/ exceptions")]
    public enum Categories
    {
        ///<summary>General</summary>
        General = 1,
        ///<summary>Shared</summary>
        Shared = 2,
        ///<summary>Server</summary>
        Server = 3,
        ///<summary>Client</summary>
        Client = 4,
        ///<summary>AppServer</summary>
        AppServer = 5
    }
}
