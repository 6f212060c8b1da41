using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using TorvoZo.Windows.Forms;
using Xunit;

namespace CSTests.TorvoZoWindowsForms
{
    /// <summary>The touch screen pads, fed the fields of the example's touch form as TouchScreenExtension feeds them.</summary>
    public class TouchScreenTests
    {
        /// <summary>A tap: the pads' buttons never take the focus, so PerformClick (which needs it) does nothing.</summary>
        private static void Tap(Control control)
        {
            control.GetType().GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(control, new object[] { EventArgs.Empty });
        }

        [Fact]
        public void KeyboardTypesIntoTheTextBoxAndItemPickerPicksTheComboItem()
        {
            using (UiThread ui = new UiThread())
            {
                Form form = ui.Invoke(() => ObjectPadExample.Program.CreateTouchForm());
                TextBox text = ui.Invoke(() => UiThread.Find<TextBox>(form, "textName"));
                KeyboardPad keyboard = ui.Invoke(() => new KeyboardPad { ControlToBeFed = text });
                ui.Invoke(() => { Tap(UiThread.Find<ActionButton>(keyboard, "keyA")); Tap(UiThread.Find<ActionButton>(keyboard, "keyB")); Tap(UiThread.Find<ActionButton>(keyboard, "keyBack")); Tap(UiThread.Find<ActionButton>(keyboard, "key7")); });
                Assert.Equal("a7", ui.Invoke(() => text.Text));

                // A number field gets the numeric block only.
                NumericUpDown number = ui.Invoke(() => UiThread.Find<NumericUpDown>(form, "numericQuantity"));
                ui.Invoke(() => keyboard.ControlToBeFed = number);
                Assert.Null(ui.Invoke(() => UiThread.Find<ActionButton>(keyboard, "keyA")));

                ComboBox list = ui.Invoke(() => UiThread.Find<ComboBox>(form, "comboCategory"));
                ItemPickerPad picker = ui.Invoke(() => new ItemPickerPad { ControlToBeFed = list });
                ListBox items = ui.Invoke(() => UiThread.Find<ListBox>(picker, "listBoxItems"));
                Assert.Equal(3, ui.Invoke(() => items.Items.Count));
                ui.Invoke(() => { items.SelectedIndex = 1; Tap(items); });
                Assert.Equal("Child", ui.Invoke(() => list.SelectedItem));
            }
        }

        [Fact]
        public void MenuItemPickerPadClicksTheItemOfItsButton()
        {
            using (UiThread ui = new UiThread())
            {
                string clicked = null;
                ToolStripMenuItem menu = new ToolStripMenuItem("Print");
                menu.DropDownItems.Add("Grid", null, delegate { clicked = "Grid"; });
                menu.DropDownItems.Add("Report sheet", null, delegate { clicked = "Report sheet"; });
                MenuItemPickerPad pad = ui.Invoke(() => new MenuItemPickerPad { ToolStripDropDownItem = menu });
                ActionButton[] buttons = ui.Invoke(() => pad.Controls.OfType<ActionButton>().ToArray());
                Assert.Equal(new[] { "Grid", "Report sheet" }, buttons.Select(b => b.Text));
                ui.Invoke(() => Tap(buttons[1]));
                Assert.Equal("Report sheet", clicked);
                ui.Invoke(() => menu.DropDownItems[0].Enabled = false);
                Assert.False(ui.Invoke(() => buttons[0].Enabled));
            }
        }
    }
}
