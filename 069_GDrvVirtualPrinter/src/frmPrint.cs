using System.Drawing;
using System.Windows.Forms;

namespace GDrvVirtualPrinter
{
    /// <summary>
    /// The virtual printer's page: each copy it prints shows in this window, titled with the
    /// printer's name, until the operator closes it (then the next copy prints).
    /// </summary>
    public class frmPrint : Form
    {
        internal readonly PictureBox picPrint = new PictureBox();

        private frmPrint(string printerName, Bitmap page)
        {
            Text = printerName;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            KeyPreview = true;
            picPrint.Image = page;
            picPrint.SizeMode = PictureBoxSizeMode.AutoSize;
            picPrint.Location = new Point(8, 8);
            picPrint.BorderStyle = BorderStyle.FixedSingle;
            Controls.Add(picPrint);
            ClientSize = new Size(page.Width + 18, page.Height + 18);
            KeyDown += (s, e) => { if (e.KeyCode == Keys.Escape) Close(); };
        }

        /// <summary>Shows the page printed on the printer printerName until the window is closed.</summary>
        public static void ShowPrint(string printerName, Bitmap page)
        {
            using (frmPrint f = new frmPrint(printerName, page))
            {
                f.ShowDialog();
            }
        }
    }
}
