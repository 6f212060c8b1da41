using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Xunit;

namespace CSTests.GUICheckUpdateTests
{
    /// <summary>
    /// GUICheckUpdate.exe run as its user runs it, on a computer of its own (its registry a folder of
    /// Mono's, MONO_REGISTRY_PATH): the installation is the repository's data folder (version 18.0.0),
    /// the service pack folder the one the setting ServicePackPath names. The packages are scripts
    /// that write down that they ran.
    /// </summary>
    public class GUICheckUpdateTests
    {
        private static readonly string Bin = Path.GetDirectoryName(typeof(GUICheckUpdateTests).Assembly.Location);
        private readonly string folder = Path.Combine(Path.GetTempPath(), "GUICheckUpdate-" + Guid.NewGuid().ToString("N"));

        private static string DataFolder()
        {
            var dir = new DirectoryInfo(Bin);
            while (!Directory.Exists(Path.Combine(dir.FullName, "data", "INI")))
                dir = dir.Parent;
            return Path.Combine(dir.FullName, "data");
        }

        private void Package(string name)
        {
            string file = Path.Combine(folder, "sp", name);
            File.WriteAllText(file, "#!/bin/sh\necho " + name + " >> " + Path.Combine(folder, "applied.txt") + "\n");
            Process.Start("chmod", "+x " + file).WaitForExit();
        }

        /// <summary>
        /// Presses Enter in the window whose title holds title (its default button). The key is sent to
        /// the window: a key held down on a slow machine repeats into the window that opens next.
        /// </summary>
        private static void PressEnter(string title, bool wait = true)
        {
            var info = new ProcessStartInfo("xdotool", "search " + (wait ? "--sync " : "") + "--onlyvisible --name \"" + title + "\" key --window %1 Return") { UseShellExecute = false };
            using (Process xdotool = Process.Start(info))
                Assert.True(xdotool.WaitForExit(30000), "no window " + title);
            // When the press closes the window, xdotool ends on a BadWindow before its release: the key
            // would stay down for every window after.
            using (Process release = Process.Start("xdotool", "keyup Return"))
                release.WaitForExit();
        }

        private static bool WindowShown(string title)
        {
            using (Process xdotool = Process.Start(new ProcessStartInfo("xdotool", "search --onlyvisible --name \"" + title + "\"") { UseShellExecute = false, RedirectStandardOutput = true }))
            {
                xdotool.StandardOutput.ReadToEnd();
                xdotool.WaitForExit();
                return xdotool.ExitCode == 0;
            }
        }

        [Fact]
        public void NewerUpdates_AreFound_AndGuiUpdateRunsThemInOrder()
        {
            string data = DataFolder();
            string general = Path.Combine(folder, "registry", "Users", ".default", "software", "ixnorel", "general");
            Directory.CreateDirectory(general);
            Directory.CreateDirectory(Path.Combine(folder, "sp"));
            Directory.CreateDirectory(Path.Combine(folder, "local"));
            File.WriteAllText(Path.Combine(general, "values.xml"), "<values>" +
                string.Concat(new[] { "G7Path", "GPath", "GCurrentPath" }.Select(n => "<value name=\"" + n + "\" type=\"string\">" + data + "</value>")) +
                "<value name=\"GLocalPath\" type=\"string\">" + Path.Combine(folder, "local") + "</value>" +
                "<value name=\"ServicePackPath\" type=\"string\">" + Path.Combine(folder, "sp") + "</value></values>");
            // Installed 18.0.0: the service pack 18.0.1, the patch 18.0.2 and its hotfix b are the chain;
            // hotfix a is older than b, and 17.0.5 is another version.
            foreach (string p in new[] { "Flexible-ServicePack-V18.0.1.exe", "Flexible-Patch-V18.0.2.exe", "Flexible-HotFix-V18.0.2a.exe", "Flexible-HotFix-V18.0.2b.exe", "Flexible-ServicePack-V17.0.5.exe" })
                Package(p);

            var info = new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, "GUICheckUpdate.exe") + "\" batch") { UseShellExecute = false };
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            info.EnvironmentVariables["MONO_REGISTRY_PATH"] = Path.Combine(folder, "registry");
            using (Process program = Process.Start(info))
            {
                PressEnter("Recherche des mises");
                Assert.True(program.WaitForExit(30000), "GUICheckUpdate did not end");
            }

            string applied = Path.Combine(folder, "applied.txt");
            // GuiUpdate runs the packages, then its Close (Enter, enabled at the end) ends it.
            PressEnter("jour de Flexible");
            for (DateTime limit = DateTime.Now.AddSeconds(30); WindowShown("jour de Flexible"); Thread.Sleep(500))
            {
                Assert.True(DateTime.Now < limit, "GuiUpdate did not end");
                // Not waiting for the window: the Enter before may close it meanwhile.
                PressEnter("jour de Flexible", false);
            }
            Assert.Equal(new[] { "Flexible-ServicePack-V18.0.1.exe", "Flexible-Patch-V18.0.2.exe", "Flexible-HotFix-V18.0.2b.exe" }, File.ReadAllLines(applied));
            Assert.Contains("<string>" + Path.Combine(folder, "local", "G7Update", "Flexible-ServicePack-V18.0.1.exe") + "</string>",
                File.ReadAllText(Path.Combine(folder, "local", "G7Update", "update.xml")));
            Directory.Delete(folder, true);
        }

        /// <summary>
        /// The update server (LocalIni\GUICheckUpdate.ini [Update] Server: a folder served over HTTP here)
        /// has the service pack 18.0.1 and its patch 18.0.2, the service pack folder only the first: the
        /// patch is downloaded into the folder, and the window offers the newest version.
        /// </summary>
        [Fact]
        public void TheUpdatesOnTheServer_AreDownloadedIntoTheServicePackFolder()
        {
            string data = DataFolder();
            string general = Path.Combine(folder, "registry", "Users", ".default", "software", "ixnorel", "general");
            foreach (string d in new[] { general, Path.Combine(folder, "sp"), Path.Combine(folder, "server", "sp"), Path.Combine(folder, "local", "LocalIni") })
                Directory.CreateDirectory(d);
            File.WriteAllText(Path.Combine(general, "values.xml"), "<values>" +
                string.Concat(new[] { "G7Path", "GPath", "GCurrentPath" }.Select(n => "<value name=\"" + n + "\" type=\"string\">" + data + "</value>")) +
                "<value name=\"GLocalPath\" type=\"string\">" + Path.Combine(folder, "local") + "</value>" +
                "<value name=\"ServicePackPath\" type=\"string\">" + Path.Combine(folder, "sp") + "</value></values>");
            Package("Flexible-ServicePack-V18.0.1.exe");
            File.WriteAllText(Path.Combine(folder, "server", "sp", "Flexible-ServicePack-V18.0.1.exe"), "sp");
            File.WriteAllText(Path.Combine(folder, "server", "sp", "Flexible-Patch-V18.0.2.exe"), "patch 18.0.2");
            var listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            listener.Start();
            int port = ((System.Net.IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            File.WriteAllText(Path.Combine(folder, "local", "LocalIni", "GUICheckUpdate.ini"), "[Update]\nServer=http://127.0.0.1:" + port + "/sp\n");

            using (Process server = Process.Start(new ProcessStartInfo("python3", "-m http.server " + port + " --bind 127.0.0.1 --directory \"" + Path.Combine(folder, "server") + "\"") { UseShellExecute = false, RedirectStandardError = true }))
            {
                try
                {
                    // The program asks the server at once: wait until it answers (python takes a moment to start).
                    for (DateTime limit = DateTime.Now.AddSeconds(20); DateTime.Now < limit; System.Threading.Thread.Sleep(100))
                        try { using (new System.Net.Sockets.TcpClient("127.0.0.1", port)) break; } catch (System.Net.Sockets.SocketException) { }
                    var info = new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, "GUICheckUpdate.exe") + "\" batch") { UseShellExecute = false };
                    info.EnvironmentVariables["MONO_IOMAP"] = "all";
                    info.EnvironmentVariables["MONO_REGISTRY_PATH"] = Path.Combine(folder, "registry");
                    using (Process program = Process.Start(info))
                    {
                        // The window shows once the download is done; its Close (Escape) ends the program.
                        using (Process xdotool = Process.Start(new ProcessStartInfo("xdotool", "search --sync --onlyvisible --name \"Recherche des mises\" key --window %1 Escape") { UseShellExecute = false }))
                            Assert.True(xdotool.WaitForExit(60000), "no main window");
                        using (Process release = Process.Start("xdotool", "keyup Escape"))
                            release.WaitForExit();
                        Assert.True(program.WaitForExit(30000), "GUICheckUpdate did not end");
                    }
                }
                finally
                {
                    if (!server.HasExited) server.Kill();
                }
            }
            Assert.Equal("patch 18.0.2", File.ReadAllText(Path.Combine(folder, "sp", "Flexible-Patch-V18.0.2.exe")));
            Assert.Contains("#!/bin/sh", File.ReadAllText(Path.Combine(folder, "sp", "Flexible-ServicePack-V18.0.1.exe")));
            Directory.Delete(folder, true);
        }

        [Fact]
        public void ASkippedServicePack_StopsThePatchChain()
        {
            GUICheckUpdate.Program.Trace = new GBasicCS.GTrace(GBasicCS.TraceSourceEnum.GUICheckUpdate);
            var found = GUICheckUpdate.FlexUpdate.FindUpdates(new[] { "Flexible-ServicePack-V18.0.1.exe", "Flexible-Patch-V18.0.3.exe", "Flexible-HotFix-V18.0.1a.exe" },
                GBasicCS.FlexVersion.Parse("18.0.0"));
            // 18.0.2 is missing: the patch 18.0.3 can't follow 18.0.1, whose hotfix a ends the chain.
            Assert.Equal(new[] { "Flexible-ServicePack-V18.0.1.exe", "Flexible-HotFix-V18.0.1a.exe" }, found.Select(u => u.Path));
        }

        [Fact]
        public void AServicePackNotNewerThanTheInstalledVersion_IsNoUpdate()
        {
            GUICheckUpdate.Program.Trace = new GBasicCS.GTrace(GBasicCS.TraceSourceEnum.GUICheckUpdate);
            var found = GUICheckUpdate.FlexUpdate.FindUpdates(new[] { "Flexible-ServicePack-V18.0.1.exe", "Flexible-Patch-V18.0.3.exe" },
                GBasicCS.FlexVersion.Parse("18.0.2"));
            // 18.0.1 is older than 18.0.2: only the patch 18.0.3 follows the installed version.
            Assert.Equal(new[] { "Flexible-Patch-V18.0.3.exe" }, found.Select(u => u.Path));
        }
    }
}
