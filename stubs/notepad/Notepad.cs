// Stand-in for Windows' Notepad (notepad.exe): "notepad <file>" shows the text file in a window,
// its name in the title. As Notepad, the whole command line is the file's name (quotes or not, a
// name with blanks); a path given the Windows way (\) is read with / on Unix. The text is read in
// its own encoding: a byte-order mark's, else UTF-8 when it is valid UTF-8, else Windows-1252.
// The shell script beside it ("notepad") starts it; setup.sh puts that where Shell finds it.
using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace Notepad {

    public static class Program {

        [STAThread]
        public static void Main(string[] args) {
            string name = string.Join(" ", args).Trim().Trim('"');
            string path = Path.DirectorySeparatorChar == '\\' ? name : name.Replace('\\', '/');
            string text;
            try {
                text = path.Length > 0 ? ReadText(path) : string.Empty;
            }
            catch (Exception exception) {
                MessageBox.Show(exception.Message, "Bloc-notes", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            TextBox box = new TextBox {
                Multiline = true, ReadOnly = true, WordWrap = false, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill,
                BackColor = SystemColors.Window, Font = new Font(FontFamily.GenericMonospace, 10f),
                Text = text.Replace("\r\n", "\n").Replace("\n", Environment.NewLine)
            };
            Form form = new Form { Text = (path.Length > 0 ? Path.GetFileName(path) : "Sans titre") + " - Bloc-notes", Size = new Size(800, 600) };
            form.Controls.Add(box);
            form.Shown += (sender, e) => box.Select(0, 0);
            Application.Run(form);
        }

        private static string ReadText(string path) {
            byte[] bytes = File.ReadAllBytes(path);
            using (StreamReader bom = new StreamReader(new MemoryStream(bytes), new UTF8Encoding(false, true), true)) {
                try {
                    return bom.ReadToEnd();
                }
                catch (DecoderFallbackException) {
                    return Encoding.GetEncoding(1252).GetString(bytes);
                }
            }
        }
    }
}
