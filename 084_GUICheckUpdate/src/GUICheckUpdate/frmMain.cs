/*
 * Builds a fixed window in code showing the installed version and the latest service pack's
 * version, or the no-update text when Program.LatestServicePack is null. Install is enabled only
 * when Program.NewServicePackAvailable is true. Clicking it calls Program.LaunchInstall and then
 * closes the window, and Close only closes it.
 */
using System;
using System.Windows.Forms;

namespace GUICheckUpdate
{
    /// <summary>
    /// The program's window: the installed version, the latest one found in the service pack
    /// folder, and Install, which hands the updates to GuiUpdate (Program.LaunchInstall).
    /// </summary>
    class frmMain : Form
    {
        enum EMsg
        {
            Title,
            InstalledVersion,
            LatestVersion,
            NoUpdate,
            Install,
        }

        private readonly Button cmdInstall;
        private readonly Button cmdClose;

        /// <summary>
        /// The EMsg value is cast to int to pick the message in the frmMain domain, so reordering
        /// the enum changes which text each label gets.
        /// </summary>
        static string FindMsg(EMsg msg)
        {
            return Program.GetMessage(Program.EMessageDomain.frmMain, (int)msg);
        }

        public frmMain()
        {
            Text = FindMsg(EMsg.Title);
            Width = 460;
            Height = 170;
            StartPosition = FormStartPosition.CenterScreen;
            FlexUpdate latest = Program.LatestServicePack;
            var lblInstalled = new Label { Name = "lblInstalled", Left = 12, Top = 12, Width = 420, Text = FindMsg(EMsg.InstalledVersion) + " " + Program.CurrentVersion };
            var lblLatest = new Label { Name = "lblLatest", Left = 12, Top = 40, Width = 420, Text = FindMsg(EMsg.LatestVersion) + " " + (latest != null ? latest.Version.ToString() : FindMsg(EMsg.NoUpdate)) };
            // Enabled is read once while the window is built and is not refreshed afterwards.
            cmdInstall = new Button { Name = "cmdInstall", Left = 220, Top = 90, Width = 100, Text = FindMsg(EMsg.Install), Enabled = Program.NewServicePackAvailable };
            cmdClose = new Button { Name = "cmdClose", Left = 330, Top = 90, Width = 100, Text = Program.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose) };
            cmdInstall.Click += cmdInstall_Click;
            cmdClose.Click += delegate { Close(); };
            Controls.AddRange(new Control[] { cmdInstall, cmdClose, lblInstalled, lblLatest });
            // Enter presses Install even when it is disabled? No: a disabled accept button does
            // nothing, so Enter only installs when an update is available, while Escape always
            // closes.
            AcceptButton = cmdInstall;
            CancelButton = cmdClose;
        }

        private void cmdInstall_Click(object sender, EventArgs e)
        {
            Program.LaunchInstall();
            Close();
        }
    }
}
