// Example of TalsaZa: loads an image (the file given, or one it draws) into the imaging control
// through _DLead, mirrors it, inverts its colours, saves it as PNG beside the original and shows it.
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using TalsaZa;

namespace LeadExample
{
    public static class Program
    {
        [STAThread]
        public static void Main(string[] args)
        {
            string source = args.Length > 0 ? args[0] : Path.Combine(Path.GetTempPath(), "lead-example.bmp");
            if (args.Length == 0)
                using (Bitmap b = new Bitmap(160, 120))
                using (Graphics g = Graphics.FromImage(b))
                {
                    g.Clear(Color.White);
                    g.FillRectangle(Brushes.Navy, 0, 0, 80, 60);
                    g.DrawString("LEAD", SystemFonts.DefaultFont, Brushes.Red, 90, 80);
                    b.Save(source);
                }

            LEAD.Lead control = new LEAD.Lead { Dock = DockStyle.Fill };
            _DLead lead = control.Dispatch;
            string result = Path.ChangeExtension(source, ".out.png");
            if (lead.Load(source, 24, 1, 1) != 0 || lead.Reverse() != 0 || lead.Invert() != 0 || lead.Save(result, 1, 24, 0, 0) != 0)
                throw new InvalidOperationException("The imaging control failed");
            Console.WriteLine(result);

            Form form = new Form { Text = "TalsaZa example", ClientSize = new Size(320, 240) };
            form.Controls.Add(control);
            Application.Run(form);
        }
    }
}
