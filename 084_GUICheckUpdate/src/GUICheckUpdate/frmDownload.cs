/*
 * Shows a modal window that downloads a URL into a file through a WebClient, updating a progress
 * bar from its progress events. DownloadFile builds the window and blocks in ShowDialog until the
 * completion handler closes it, then reads the done flag that handler set. Cancel only asks the
 * client to stop; the completion handler still runs, sees Cancelled and leaves done false.
 */
using System;
using System.ComponentModel;
using System.Net;
using System.Windows.Forms;

namespace GUICheckUpdate
{
    /// <summary>A file downloaded behind a window showing its progress, which Cancel stops.</summary>
    class frmDownload : Form
    {
        enum EMsg
        {
            Title,
        }

        private readonly WebClient client = new WebClient();
        private readonly ProgressBar progress;
        /// <summary>
        /// Set only by Completed and read by DownloadFile after the dialog has closed; it stays
        /// false if the download never finishes.
        /// </summary>
        private bool done;

        private frmDownload(string url, string filename, string header)
        {
            Text = Program.GetMessage(Program.EMessageDomain.frmDownload, (int)EMsg.Title);
            Width = 460;
            Height = 160;
            StartPosition = FormStartPosition.CenterScreen;
            var lblHeader = new Label { Left = 12, Top = 12, Width = 420, Text = header };
            progress = new ProgressBar { Left = 12, Top = 40, Width = 420 };
            var cmdCancel = new Button { Name = "cmdCancel", Left = 330, Top = 80, Width = 100, Text = Program.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel) };
            // CancelAsync does not close the window itself: DownloadFileCompleted fires with
            // Cancelled true, and Completed closes it.
            cmdCancel.Click += delegate { client.CancelAsync(); };
            Controls.AddRange(new Control[] { lblHeader, progress, cmdCancel });
            client.DownloadProgressChanged += (s, e) => progress.Value = e.ProgressPercentage;
            client.DownloadFileCompleted += Completed;
            // The download starts only once the window is on screen, so the progress bar exists
            // and Completed's Close acts on a shown dialog.
            Shown += delegate { client.DownloadFileAsync(new Uri(url), filename); };
        }

        private void Completed(object sender, AsyncCompletedEventArgs e)
        {
            // A download counts as done only when it was neither cancelled nor ended with an
            // error.
            done = !e.Cancelled && e.Error == null;
            if (e.Error != null)
                Program.Trace.Print(GBasicCS.TraceLevel.Warning, "Download failed: " + e.Error.Message);
            Close();
        }

        /// <summary>Downloads url into filename; False when it failed or was cancelled.</summary>
        public static bool DownloadFile(string url, string filename, string header)
        {
            using (var form = new frmDownload(url, filename, header))
            {
                form.ShowDialog();
                return form.done;
            }
        }
    }
}
