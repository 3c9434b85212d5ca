/*
 * Handles several Windows chores: elevation checks and elevated launches, saved network
 * credentials through cmdkey, folder ACL changes and certificate lookup. An elevated launch runs
 * on its own thread and reports back only through the ProccessInitialized callback. The two cmdkey
 * helpers both build their command line with QuoteArgument, so names, accounts and passwords each
 * reach cmdkey as single arguments.
 */
using Microsoft.Win32.SafeHandles;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Security.AccessControl;
using System.Security.Cryptography.X509Certificates;
using System.Security.Principal;
using System.Text;
using System.Threading;

namespace LorraTia.Results.Utilities
{
    public static class Access
    {
        /// <summary>
        /// Sequential layout keeps the fields in the order the native network-resource structure
        /// expects, so reordering or inserting fields breaks marshaling to WNetAddConnection2.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public class NetResource
        {
            public ResourceScope Scope;
            public ResourceType ResourceType;
            public ResourceDisplaytype DisplayType;
            public int Usage;
            public string LocalName;
            public string RemoteName;
            public string Comment;
            public string Provider;
        }

        public enum ResourceScope
        {
            Connected = 1,
            GlobalNetwork,
            Remembered,
            Recent,
            Context
        };

        public enum ResourceType
        {
            Any = 0,
            Disk = 1,
            Print = 2,
            Reserved = 8,
        }

        public enum ResourceDisplaytype
        {
            Generic = 0x0,
            Domain = 0x01,
            Server = 0x02,
            Share = 0x03,
            File = 0x04,
            Group = 0x05,
            Network = 0x06,
            Root = 0x07,
            Shareadmin = 0x08,
            Directory = 0x09,
            Tree = 0x0a,
            Ndscontainer = 0x0b
        }

        /// <summary>
        /// Native error code carried by Win32Exception when the user declines the elevation prompt,
        /// which lets RunProcessAsAdministratorAsync tell a cancel apart from other failures.
        /// </summary>
        public const int ERROR_CANCELLED = 1223;

        [DllImport("mpr.dll")]
        private static extern int WNetAddConnection2(NetResource netResource,
            string password, string username, int flags);

        [DllImport("mpr.dll")]
        private static extern int WNetCancelConnection2(string name, int flags,
            bool force);

        public delegate void ProccessInitialized(bool success, bool usercancelled);

        /// <summary>
        /// Returns the first certificate whose FriendlyName equals name exactly, compared
        /// case-sensitively. No match throws a plain Exception rather than returning null.
        /// </summary>
        public static X509Certificate2 getCertificateByName(this X509Store store, string name)
        {
            foreach (X509Certificate2 cert in store.Certificates)
            {
                if (cert.FriendlyName == name)
                {
                    return cert;
                }
            }

            throw new Exception("Could not file the specified certificate.");
        }

        public static bool IsAPC()
        {
            // True when APCXDRIVE is defined at any of the machine, user or process scopes; its
            // value is not examined.
            return Environment.GetEnvironmentVariable("APCXDRIVE", EnvironmentVariableTarget.Machine) != null ||
                Environment.GetEnvironmentVariable("APCXDRIVE", EnvironmentVariableTarget.User) != null ||
                Environment.GetEnvironmentVariable("APCXDRIVE", EnvironmentVariableTarget.Process) != null;
        }

        public static bool IsAdministrator()
        {
            // Checks the owner SID of the current token, not its group list, and reports whether
            // that owner is the built-in Administrators group.
            SecurityIdentifier owner = WindowsIdentity.GetCurrent().Owner;
            return owner.IsWellKnown(WellKnownSidType.BuiltinAdministratorsSid);
        }

        /// <summary>
        /// Starts filepath on a new thread so the caller isn't blocked by the elevation prompt, and
        /// the callback also runs on that thread. success=true means the process started, not that
        /// it finished. ERROR_CANCELLED gives (false, true), and any other Win32Exception gives
        /// (false, false).
        /// </summary>
        public static void RunProcessAsAdministratorAsync(string filepath, ProccessInitialized callback)
        {
            (new Thread(() =>
            {
                ProcessStartInfo info = new ProcessStartInfo(filepath);
                // The runas verb only takes effect through the shell, so UseShellExecute must stay
                // true.
                info.UseShellExecute = true;
                info.Verb = "runas";

                try
                {
                    Process.Start(info);
                    callback(true, false);
                }
                catch (Win32Exception e)
                {
                    if (e.NativeErrorCode == ERROR_CANCELLED)
                    {
                        callback(false, true);
                    }
                    else
                    {
                        callback(false, false);
                    }
                }
            }
            )).Start();
        }

        /// <summary>
        /// Stores a credential for target name through cmdkey and blocks until cmdkey exits.
        /// Quoting keeps a password that holds spaces or quotes inside one argument.
        /// </summary>
        public static void CreateNetworkCredentials(string name, string principal, string password)
        {
            var process = new Process();
            var startinfo = new ProcessStartInfo("C:\\Windows\\System32\\cmdkey.exe");
            startinfo.Arguments = $"/add:{QuoteArgument(name)} /user:{QuoteArgument(principal)} /pass:{QuoteArgument(password)}";
            startinfo.RedirectStandardOutput = true;
            startinfo.UseShellExecute = false;
            startinfo.CreateNoWindow = true;
            startinfo.WindowStyle = ProcessWindowStyle.Hidden;

            process.StartInfo = startinfo;
            process.Start();
            process.WaitForExit();
        }

        public static void GrantAllUsersPermissions(string path)
        {
            DirectoryInfo dInfo = new DirectoryInfo(path);
            DirectorySecurity dSecurity = dInfo.GetAccessControl();
            // Authenticated Users get full control, inherited by files and subfolders. Nothing
            // changes on disk until SetAccessControl writes the descriptor back.
            dSecurity.AddAccessRule(new FileSystemAccessRule(new SecurityIdentifier(WellKnownSidType.AuthenticatedUserSid, null), FileSystemRights.FullControl, InheritanceFlags.ObjectInherit | InheritanceFlags.ContainerInherit, PropagationFlags.None, AccessControlType.Allow));
            dInfo.SetAccessControl(dSecurity);
        }

        public static void DeleteNetworkCredentials(string name)
        {
            var process = new Process();
            var startinfo = new ProcessStartInfo("C:\\Windows\\System32\\cmdkey.exe");
            startinfo.Arguments = $"/delete {QuoteArgument(name)}";
            startinfo.RedirectStandardOutput = true;
            startinfo.UseShellExecute = false;
            startinfo.CreateNoWindow = true;
            startinfo.WindowStyle = ProcessWindowStyle.Hidden;

            process.StartInfo = startinfo;
            process.Start();
            process.WaitForExit();
        }

        /// <summary>
        /// Quotes value for the standard Windows argument parser. Backslashes stay literal unless
        /// they come before a quote; there they are doubled and one more escapes the quote, so a\"b
        /// becomes "a\\\"b". Trailing backslashes are doubled so they can't escape the closing
        /// quote, so C:\dir\ becomes "C:\dir\\". Null becomes "".
        /// </summary>
        private static string QuoteArgument(string value)
        {
            value = value ?? string.Empty;
            var quoted = new StringBuilder("\"");
            int backslashes = 0;
            foreach (char c in value)
            {
                // Backslashes are only counted here, because how many to emit depends on the next
                // character.
                if (c == '\\')
                {
                    backslashes++;
                    continue;
                }
                if (c == '"')
                {
                    quoted.Append('\\', backslashes * 2 + 1);
                }
                else
                {
                    quoted.Append('\\', backslashes);
                }
                quoted.Append(c);
                backslashes = 0;
            }
            quoted.Append('\\', backslashes * 2);
            quoted.Append('"');
            return quoted.ToString();
        }
    }
}
