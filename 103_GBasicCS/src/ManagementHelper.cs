using System;
using System.Diagnostics;

namespace GBasicCS
{
    /// <summary>
    /// Network shares of this computer's folders, made by the installation (G7Version) so that the
    /// cash desks reach the shared data. On Windows the share is made by the system's "net share"
    /// command, Everyone with full control. Stand-in elsewhere: a Unix machine here runs no
    /// file-sharing service, so the share is not made and the program's trace says so.
    /// </summary>
    public static class ManagementHelper
    {
        public static void CreateShareEveryoneFullControl(string path, string shareName)
        {
            if (Environment.OSVersion.Platform != PlatformID.Win32NT)
            {
                GTrace.GetTrace().Print(TraceLevel.Warning, "Share <{0}> of <{1}> not created: no file-sharing service on this system", shareName, path);
                return;
            }
            var info = new ProcessStartInfo("net", String.Format("share \"{0}={1}\" /GRANT:Everyone,FULL", shareName, path.TrimEnd('\\')))
            {
                UseShellExecute = false,
                CreateNoWindow = true,
                RedirectStandardError = true,
            };
            using (Process net = Process.Start(info))
            {
                string error = net.StandardError.ReadToEnd();
                net.WaitForExit();
                if (net.ExitCode != 0)
                    throw new InvalidOperationException("net share " + shareName + ": " + error.Trim());
            }
        }
    }
}
