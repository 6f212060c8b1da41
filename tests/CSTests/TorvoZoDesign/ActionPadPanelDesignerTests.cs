/*
 * Drives the ActionPad panel designer of the example's DesignerForm. Each test copies
 * SamplePanel.xml to a temporary file and opens it in a form shown through a UiThread. It acts
 * through the designer host's services or toolbar, then saves and checks the written XML. All work
 * on the form and its components goes through ui.Invoke, and the file is deleted in finally even
 * when an assertion fails.
 */
using System.ComponentModel.Design;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ActionPadDesignerExample;
using CSTests.TorvoZoWindowsForms;
using TorvoZo.Windows.Forms;
using Xunit;

namespace CSTests.TorvoZoDesign
{
    /// <summary>The ActionPad panel designer in the example's window: a panel loaded, changed and saved.</summary>
    public class ActionPadPanelDesignerTests
    {
        private static string SamplePanel()
        {
            // GetTempFileName already creates the file, so the copy below needs overwrite set to
            // true. Working on a copy keeps the sample beside the example's assembly unchanged for
            // the other tests.
            string fileName = Path.GetTempFileName();
            File.Copy(Path.Combine(Path.GetDirectoryName(typeof(DesignerForm).Assembly.Location), "SamplePanel.xml"), fileName, true);
            return fileName;
        }

        [Fact]
        public void PanelIsLoadedResizedByAVerbAndSavedAsMyXaml()
        {
            string fileName = SamplePanel();
            try
            {
                using (UiThread ui = new UiThread())
                {
                    DesignerForm form = ui.Invoke(() => { DesignerForm f = new DesignerForm(fileName); f.Show(); return f; });
                    // The components are gathered on the form's thread. The assertions then read
                    // only their text and settings.
                    ActionButton[] buttons = ui.Invoke(() => form.Host.GetComponents(typeof(ActionButton)).Cast<ActionButton>().ToArray());
                    // The older TouchButton markup is loaded as an action button; each keeps its own text.
                    Assert.Equal(new[] { "Day pass", "Pay" }, buttons.Select(b => b.Text));
                    Assert.IsType<ActionPadPanel>(form.Host.RootComponent);

                    // The verb is taken from the selected button's own designer. Single fails if
                    // no verb, or more than one, is called "Large size".
                    ui.Invoke(() =>
                    {
                        ((ISelectionService)form.Host.GetService(typeof(ISelectionService))).SetSelectedComponents(new[] { buttons[0] });
                        DesignerVerb large = form.Host.GetDesigner(buttons[0]).Verbs.Cast<DesignerVerb>().Single(v => v.Text == "Large size");
                        large.Invoke();
                    });
                    Assert.Equal(ActionButton.SizeType.SizeTypeLarge, buttons[0].PredefinedSize);
                    // Save writes the panel back to fileName, which is read after the form's
                    // thread has been disposed.
                    ui.Invoke(() => form.Save());
                }

                string xml = File.ReadAllText(fileName);
                // The large predefined size is written as Size 96,96 together with PredefinedSize.
                Assert.Contains("<torvozo:ActionButton def:Name=\"buttonDayPass\" Location=\"12,12\" Size=\"96,96\" Text=\"Day pass\" TabIndex=\"0\" PredefinedSize=\"SizeTypeLarge\"", xml);
                Assert.DoesNotContain("TouchButton", xml);

                // Reopening the saved file checks that the settings the test did not touch survive
                // the round trip: F12 and the "payment" tag.
                using (UiThread ui = new UiThread())
                {
                    DesignerForm form = ui.Invoke(() => { DesignerForm f = new DesignerForm(fileName); f.Show(); return f; });
                    ActionButton pay = ui.Invoke(() => form.Host.GetComponents(typeof(ActionButton)).Cast<ActionButton>().Single(b => b.Name == "buttonPay"));
                    Assert.Equal(Keys.F12, pay.ShortcutKey);
                    Assert.Equal("cash", pay.UserTagTable["payment"]);
                    Assert.Equal(new System.Drawing.Size(96, 96), ui.Invoke(() => form.Host.GetComponents(typeof(ActionButton)).Cast<ActionButton>().Single(b => b.Name == "buttonDayPass").Size));
                }
            }
            finally
            {
                File.Delete(fileName);
            }
        }

        [Fact]
        public void AddButtonPutsANewActionButtonOnThePanel()
        {
            string fileName = SamplePanel();
            try
            {
                using (UiThread ui = new UiThread())
                {
                    DesignerForm form = ui.Invoke(() => { DesignerForm f = new DesignerForm(fileName); f.Show(); return f; });
                    // The add button is found by its key in the form's single ToolStrip. The save
                    // runs in the same call on the form's thread.
                    ui.Invoke(() => { form.Controls.OfType<ToolStrip>().Single().Items["buttonAdd"].PerformClick(); form.Save(); });
                }
                // A new button gets the first free default name, position 0,0 and size 96,48.
                Assert.Contains("<torvozo:ActionButton def:Name=\"actionButton1\" Location=\"0,0\" Size=\"96,48\" Text=\"actionButton1\"", File.ReadAllText(fileName));
            }
            finally
            {
                File.Delete(fileName);
            }
        }

        [Fact]
        public void CopiedButtonIsPastedBesideItWithItsSettings()
        {
            string fileName = SamplePanel();
            try
            {
                using (UiThread ui = new UiThread())
                {
                    DesignerForm form = ui.Invoke(() => { DesignerForm f = new DesignerForm(fileName); f.Show(); return f; });
                    ui.Invoke(() =>
                    {
                        ActionButton pay = form.Host.GetComponents(typeof(ActionButton)).Cast<ActionButton>().Single(b => b.Name == "buttonPay");
                        ((ISelectionService)form.Host.GetService(typeof(ISelectionService))).SetSelectedComponents(new[] { pay });
                        // What the selection's context menu runs for Copy and Paste.
                        IMenuCommandService commands = (IMenuCommandService)form.Host.GetService(typeof(IMenuCommandService));
                        // Copy and Paste run with the pay button selected. The pasted copy gets
                        // the name actionButton1, position 20,80 and TabIndex 2, and keeps the
                        // original's text, ForeColor and ShortcutKey.
                        commands.GlobalInvoke(StandardCommands.Copy);
                        commands.GlobalInvoke(StandardCommands.Paste);
                        form.Save();
                    });
                }
                Assert.Contains("<torvozo:ActionButton def:Name=\"actionButton1\" Location=\"20,80\" Size=\"96,48\" Text=\"Pay\" TabIndex=\"2\" ForeColor=\"Black\" ShortcutKey=\"F12\"", File.ReadAllText(fileName));
            }
            finally
            {
                File.Delete(fileName);
            }
        }
    }
}
