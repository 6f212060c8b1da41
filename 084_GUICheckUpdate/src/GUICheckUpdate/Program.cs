/*
 * Checks for updates of the installed product and starts their installation. Main refuses a second
 * instance and reads the installed version. FindUpdates then fetches any packages the configured
 * HTTP server has that the service pack folder lacks, and lists the packages found in that folder.
 * The UI setup in InitUI runs once and is shared by downloading, frmMain and the message lookups.
 * LaunchInstall copies the listed packages into a fresh G7Update folder, writes update.xml for
 * GuiUpdate.exe and starts a copy of that program on it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using GBasicCS;
using System.Reflection;
using Torvozo.Internationalization;
using System.IO;
using GUI;
using GBasic;
using GPLApplication;

namespace GUICheckUpdate
{
    static class Program
    {
        private const string UpdateKeyword="update";
        /// <summary>
        /// Stays null until FindUpdates scans the folder, and also when the version has a
        /// ProductTag. LatestServicePack takes the last element as the latest, so the order
        /// FlexUpdate.FindUpdates returns matters.
        /// </summary>
        static FlexUpdate[] ServicePacks;
        /// <summary>
        /// Set only by InitUI, so GetMessage and FindMsg need InitUI to have succeeded first.
        /// </summary>
        static GMMessage _MMessage;
        public static GGBasic GB;
        public static GGUI GU;
        public static GGPLApplication GPL;
        public static bool BatchMode;
        public static GTrace Trace;
        public static FlexVersion CurrentVersion;
        /// <summary>
        /// Set only after every InitUI step succeeds, so a failed InitUI leaves it false and the
        /// next call retries every step.
        /// </summary>
        static bool _initUIDone;

        public enum EMessageDomain
        {
            Program,
            frmDownload,
            frmMain
        }

        /// <summary>
        /// The values are message numbers in the Program domain of the message database, starting
        /// at 1 and following in order. Reordering or inserting members changes which text each one
        /// finds.
        /// </summary>
        enum EMsg
        {
            MsgUpdating = 1,
            MsgUpdateDone,
            MsgUpdateFailed,
            MsgUpdateTitle,
            DownloadHeader,
        }

        public static string GetMessage(EMessageDomain domain, int num)
        {
            // The domain's enum value serves as the message group number, e.g. frmMain gives group
            // 2.
            return _MMessage.FindMessage((int)domain, num);
        }

        private static string FindMsg(EMsg msg)
        {
            return GetMessage(EMessageDomain.Program, (int)msg);
        }

        public static FlexUpdate LatestServicePack
        {
            get
            {
                // With no packages found the result is null, so NewServicePackAvailable reports
                // false.
                if (ServicePacks==null || ServicePacks.Length==0)
                    return null;
                return ServicePacks[ServicePacks.Length - 1];
            }
        }

        public static bool NewServicePackAvailable
        {
            get
            {
                // Only a strictly newer version counts: a package equal to CurrentVersion gives
                // CompareTo 0 and no update.
                return LatestServicePack!=null && LatestServicePack.Version.CompareTo(CurrentVersion) > 0;
            }
        }

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            try
            {
                HandleException.ActivateExceptionHandler();
                Trace=new GTrace(TraceSourceEnum.GUICheckUpdate);
                // Batch mode needs the first argument to be "batch" in any letter case, e.g.
                // "BATCH"; other arguments are not read.
                BatchMode=(args!=null && args.Length!=0 && args[0].Equals("batch", StringComparison.OrdinalIgnoreCase));
                string pname = Process.GetCurrentProcess().ProcessName;
                // The list includes this process, so a length above 1 means another process with
                // the same name is running.
                Process[] processes = Process.GetProcessesByName(pname);
                if (processes.Length > 1)
                {
                    MessageBox.Show("The program <" + pname + "> is already running!");
                    return;
                }

                CurrentVersion=GG7.GetInstalledVersion();
                Trace.Print(GBasicCS.TraceLevel.Always, "Current version  : "+CurrentVersion);

                FindUpdates();
                // Interactive runs always show frmMain, while batch runs show it only when a newer
                // package exists.
                if (!BatchMode || NewServicePackAvailable)
                {
                    if (!InitUI())
                        return;
                    Application.Run(new frmMain());
                }
            }
            finally
            {
                // The finally block also runs on the early returns for a second instance or a
                // failed InitUI.
                ResourceFileManager.MyInstance.Dispose();
            }
        }

        public static void FindUpdates()
        {
            // A version with a non-empty ProductTag skips both the server and the folder, so no
            // update is ever offered for it.
            if (!String.IsNullOrEmpty(CurrentVersion.ProductTag))
                return;
            // The download runs first so that newly fetched packages are in the folder when it is
            // scanned on the next line.
            DownloadFromServer();
            ServicePacks=FlexUpdate.FindUpdates(GG7.GetServicePackFolder(), CurrentVersion);
            Trace.Print(GBasicCS.TraceLevel.Always, "Latest version   : "+(LatestServicePack!=null?LatestServicePack.Version.ToString():"not found"));
            if (NewServicePackAvailable)
            {
                Trace.Print(GBasicCS.TraceLevel.Info, "Update available: "+LatestServicePack.Path);
            }
        }

        /// <summary>
        /// The update server's address: [Update] Server of GLocalPath\LocalIni\GUICheckUpdate.ini (the
        /// URL of its folder of packages, without a final slash); empty when there is none.
        /// </summary>
        static string UpdateServer()
        {
            string server="";
            bool usedDefault=false;
            // A missing file, section or key leaves the "" default, and the usedDefault flag is
            // not consulted.
            new GConfig(Path.Combine(Path.Combine(GG7.GetGLocalPath(), "LocalIni"), "GUICheckUpdate.ini")).ReadString("Update", "Server", "", ref server, ref usedDefault);
            return server;
        }

        /// <summary>Downloads into the service pack folder the updates the update server has and the folder lacks.</summary>
        static void DownloadFromServer()
        {
            string server=UpdateServer();
            // With no server configured, only packages already in the folder are considered.
            if (server.Length==0)
                return;
            FlexUpdate[] updates;
            try
            {
                // Server errors only log a warning, and the local folder is still scanned
                // afterwards.
                updates=FlexUpdate.FindUpdatesFromHttp(server, CurrentVersion);
            }
            catch (Exception e)
            {
                Trace.Print(GBasicCS.TraceLevel.Warning, "Update server "+server+": "+e.Message);
                return;
            }
            if (updates==null)
                return;
            // Packages are matched by file name alone, e.g. a server package ending in sp3.zip is
            // skipped when the folder already holds sp3.zip.
            updates=updates.Where(u => !File.Exists(Path.Combine(GG7.GetServicePackFolder(), Helper.GetFilenameFromPathOrUri(u.Path)))).ToArray();
            // The UI must be initialised before downloading, because the progress form and header
            // text use it. If InitUI fails, nothing is downloaded.
            if (updates.Length!=0 && InitUI())
                DownloadUpdates(server, updates, BatchMode);
        }

        static bool InitUI()
        {
            if (_initUIDone)
                return true;

            // The order matters: GB must be initialised before the message file path is built from
            // GB.G7Path.
            GB=(new GBGlobal()).GB;
            bool application7Mode=true;
            if (!GB.Init(application7Mode))
                return false;

            GPL=new GPLApplication.GGPLApplication();
            if(!GPL.Init())
                return false;

            GU=GUI.GUIGlobal.GU;
            if(!GU.Init())
                return false;

            string fileMsg=Path.Combine(GB.G7Path, "Message\\GMGUICheckUpdate.mdb");
            _MMessage=new GBasic.GMMessage();
            if(!_MMessage.Init(fileMsg))
            {
                GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase)+" "+fileMsg,
                    "GUICheckUpdate", MethodBase.GetCurrentMethod().Name, "");
                return false;
            }

            _initUIDone=true;
            return true;
        }

        public static void LaunchInstall()
        {
            // TskPhoto is checked before it is closed, so that it can be relaunched after the
            // update.
            bool tskPhotoStarted=IsRunningTskPhoto();
            if (tskPhotoStarted)
                StopTskPhoto();

            string tempPath=Path.Combine(GB.GLocalPath, "G7Update");
            // Recreating the folder keeps packages from an earlier run out of this install.
            if (Directory.Exists(tempPath))
                Directory.Delete(tempPath, true);
            Directory.CreateDirectory(tempPath);

            // Copy update files in the temp folder.
            var servicePacks=new List<string>();
            foreach (FlexUpdate su in ServicePacks)
            {
                string fileName=Path.GetFileName(su.Path);
                string destinationPath=Path.Combine(tempPath, fileName);
                File.Copy(su.Path, destinationPath, true);
                servicePacks.Add(destinationPath);
            }

            // The messages are resolved now and written to update.xml, so GuiUpdate.exe gets them
            // already translated.
            GUIUpdate.UpdateParam param = new GUIUpdate.UpdateParam
            {
                ServicePacks = servicePacks.ToArray(),
                MsgUpdateFailed=FindMsg(EMsg.MsgUpdateFailed),
                MsgUpdateDone=FindMsg(EMsg.MsgUpdateDone)+" "+LatestServicePack.Version,
                MsgUpdating=FindMsg(EMsg.MsgUpdating),
                MsgUpdateTitle=FindMsg(EMsg.MsgUpdateTitle),
                MsgClose=GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
            };
            if (tskPhotoStarted)
            {
                DateTime start=DateTime.Now;
                // Polls every 100 ms for up to 5000 ms, about 50 checks at most, and goes on even
                // if TskPhoto is still running.
                while (DateTime.Now.Subtract(start).TotalMilliseconds<5000 && IsRunningTskPhoto())
                {
                    System.Threading.Thread.Sleep(100);
                }

                // Relaunching TskPhoto.
                string tskphotoPath=Path.Combine(GGBasic.GetExePath(), "GTSKPhoto.exe");
                // Only a TskPhoto that was running before the update is restarted.
                param.RestartApps=new GUIUpdate.AppCommand[] { new GUIUpdate.AppCommand(tskphotoPath) };
            }
            string infoFile=Path.Combine(tempPath, "update.xml");
            // Saved after RestartApps is set, so the restart request is part of the file.
            param.Save(infoFile);

            // Copy GuiUpdate.exe in the temp folder.
            FileInfo fi=new FileInfo(Assembly.GetExecutingAssembly().Location);
            // GuiUpdate.exe is taken from this program's own folder and run from the temporary
            // folder.
            string defaultUpdateExePath=Path.Combine(fi.Directory.FullName, "GuiUpdate.exe");
            string updateExePath=Path.Combine(tempPath, "GuiUpdate.exe");
            System.IO.File.Copy(defaultUpdateExePath, updateExePath, true);

            // Launch GUIUpdate.
            Process.Start(updateExePath, UpdateKeyword+@" """+infoFile+@"""");
        }

        static void StopTskPhoto()
        {
            int hApp=FindWindowTskPhoto();
            if (hApp!=0)
            {
                GB.FSystem.CloseWindow(hApp);
            }
        }

        static bool IsRunningTskPhoto()
        {
            int hApp=FindWindowTskPhoto();
            return hApp!=0;
        }

        static int FindWindowTskPhoto()
        {
            // A handle of 0 means no window was found, which the callers read as TskPhoto not
            // running.
            int hApp=GB.FSystem.FindWindowByName("GTskPhoto", null);
            return hApp;
        }

        public static bool DownloadUpdates(string baseUrl, FlexUpdate[] updates, bool batch)
        {
            string pathUpdates=GG7.GetServicePackFolder();
            // Creates the service pack folder if it is missing.
            Directory.CreateDirectory(pathUpdates);
            int count=0;
            foreach (FlexUpdate update in updates)
            {
                count+=1;
                string partialFilename=Helper.GetFilenameFromPathOrUri(update.Path);
                string filename=Path.Combine(pathUpdates, partialFilename);
                // Each package downloads under a .tmp name and gets its final name only on
                // success. A partial file therefore never matches the existence check in
                // DownloadFromServer or the folder scan.
                string partialDownload=filename+".tmp";
                if (File.Exists(partialDownload))
                    File.Delete(partialDownload);

                // The header reads, e.g., "<DownloadHeader text> 2/3 : sp2.zip" for the second of
                // three packages.
                string header=Program.FindMsg(Program.EMsg.DownloadHeader)+" "+count+"/"+updates.Length+" : "+partialFilename;
                if (frmDownload.DownloadFile(update.Path, partialDownload, header))
                {
                    File.Move(partialDownload, filename);
                }
                else
                {
                    // A failed cleanup is ignored. The method returns false and skips the
                    // remaining packages, while files already moved into place stay.
                    try
                    {
                        if (File.Exists(partialDownload))
                            File.Delete(partialDownload);
                    }
                    catch
                    {}
                    return false;
                }
            }
            return true;
        }
    }
}
