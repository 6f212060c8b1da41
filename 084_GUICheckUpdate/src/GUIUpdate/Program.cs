using System;
using System.Diagnostics;
using System.Threading;
using System.Windows.Forms;

namespace GUIUpdate
{
    /// <summary>
    /// GuiUpdate.exe update "&lt;update.xml&gt;", started by GUICheckUpdate (LaunchInstall) from the
    /// folder it copied the packages to: runs the packages of the UpdateParam one after the other
    /// (a failed one stops the chain), starts again the programs it names, and tells the result in
    /// its window.
    /// </summary>
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 2 || args[0] != "update")
                return 2;
            UpdateParam param = UpdateParam.Get(args[1]);
            if (param == null)
                return 2;

            bool ok = true;
            var form = new Form { Text = param.MsgUpdateTitle, Width = 420, Height = 150, StartPosition = FormStartPosition.CenterScreen };
            var label = new Label { Text = param.MsgUpdating, Left = 12, Top = 12, Width = 380, Height = 40 };
            var close = new Button { Name = "cmdClose", Text = param.MsgClose, Left = 300, Top = 70, Enabled = false };
            close.Click += delegate { form.Close(); };
            form.Controls.AddRange(new Control[] { label, close });
            form.AcceptButton = close;
            form.Shown += delegate
            {
                new Thread(() =>
                {
                    foreach (string package in param.ServicePacks ?? new string[0])
                    {
                        ok = Run(new ProcessStartInfo(package) { UseShellExecute = false }, true);
                        if (!ok)
                            break;
                    }
                    foreach (AppCommand app in param.RestartApps ?? new AppCommand[0])
                        Run(new ProcessStartInfo(app.Filename, app.Arguments ?? "") { UseShellExecute = false }, false);
                    form.BeginInvoke(new Action(() =>
                    {
                        label.Text = ok ? param.MsgUpdateDone : param.MsgUpdateFailed;
                        close.Enabled = true;
                    }));
                }) { IsBackground = true }.Start();
            };
            Application.Run(form);
            return ok ? 0 : 1;
        }

        /// <summary>Starts a program (and waits for its end when wait); False when it can't start or ends with an error.</summary>
        static bool Run(ProcessStartInfo info, bool wait)
        {
            try
            {
                using (Process p = Process.Start(info))
                {
                    if (!wait)
                        return true;
                    p.WaitForExit();
                    return p.ExitCode == 0;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
