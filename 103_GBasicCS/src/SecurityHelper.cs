using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.AccessControl;
using System.Security.Principal;
using Microsoft.Win32;

namespace GBasicCS
{
    /// <summary>
    /// Opens folders and registry keys to every user, as the installation (G7Version) does for the
    /// shared folders and the suite's registry keys. On Windows an access rule for Everyone is
    /// added (inherited by what the folder or key holds); on Unix (Mono) a folder gets the mode
    /// rwxrwxrwx, and registry keys, which Mono keeps as files without access lists, are left as
    /// they are.
    /// </summary>
    public static class SecurityHelper
    {
        private static bool IsUnix
        {
            get { return Environment.OSVersion.Platform == PlatformID.Unix || Environment.OSVersion.Platform == PlatformID.MacOSX; }
        }

        private static SecurityIdentifier Everyone
        {
            get { return new SecurityIdentifier(WellKnownSidType.WorldSid, null); }
        }

        public static void SetFolderFullControlForEveryone(string path)
        {
            if (IsUnix)
            {
                if (chmod(path, Convert.ToUInt32("777", 8)) != 0)
                    throw new IOException("Cannot change the permissions of <" + path + ">: error " + Marshal.GetLastWin32Error());
                return;
            }
            DirectorySecurity security = Directory.GetAccessControl(path);
            security.AddAccessRule(new FileSystemAccessRule(Everyone, FileSystemRights.FullControl,
                InheritanceFlags.ContainerInherit | InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow));
            Directory.SetAccessControl(path, security);
        }

        public static void SetRegistryFullControl(RegistryKey key)
        {
            if (IsUnix)
                return;
            RegistrySecurity security = key.GetAccessControl();
            security.AddAccessRule(new RegistryAccessRule(Everyone, RegistryRights.FullControl,
                InheritanceFlags.ContainerInherit, PropagationFlags.None, AccessControlType.Allow));
            key.SetAccessControl(security);
        }

        [DllImport("libc", SetLastError = true)]
        private static extern int chmod(string path, uint mode);
    }
}
