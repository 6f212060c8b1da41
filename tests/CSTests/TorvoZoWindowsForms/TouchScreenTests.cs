/*
 * Checks the touch screen pads on the example's touch form. A field handed to
 * TouchScreenExtension.ShowTouchScreenExtension gets a pad in a NoActivationForm beside it, and
 * taps on the pad's buttons feed the field. A text box gets the full keyboard, a number box only
 * the numeric keys, and a combo box an item picker listing its items. A menu item picker pad
 * mirrors a drop-down's items as buttons that follow their enabled state. Taps call the protected
 * OnClick by reflection, and pads are found by polling the open windows.
 */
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
            // Raises Click through the protected OnClick, found on the control's type with empty
            // arguments, as a tap would.
            control.GetType().GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(control, new object[] { EventArgs.Empty });
        }

        /// <summary>The pad the extension shows, in its window beside the field (waits for it).</summary>
        private static T ShownPad<T>(UiThread ui) where T : Control
        {
            // The assignment inside the condition hands the pad found by the last poll out of
            // WaitFor.
            T pad = null;
            // Searches the visible extension windows, known by their name, for a control of type T
            // and keeps the last match when several hold one.
            ui.WaitFor(() => (pad = Application.OpenForms.OfType<NoActivationForm>().Where(f => f.Visible && f.Name == "TouchScreenExtensionNoActivationForm").Select(f => UiThread.Find<T>(f)).LastOrDefault(p => p != null)) != null);
            return pad;
        }

        [Fact]
        public void TappedFieldShowsItsPadWhichFeedsIt()
        {
            using (UiThread ui = new UiThread())
            {
                Form form = ui.Invoke(() => { Form f = ObjectPadExample.Program.CreateTouchForm(); f.Show(); return f; });
                TextBox text = ui.Invoke(() => UiThread.Find<TextBox>(form, "textName"));
                NumericUpDown number = ui.Invoke(() => UiThread.Find<NumericUpDown>(form, "numericQuantity"));
                ComboBox list = ui.Invoke(() => UiThread.Find<ComboBox>(form, "comboCategory"));

                // What a tap on the field's overlay does.
                ui.Invoke(() => TouchScreenExtension.ShowTouchScreenExtension(text));
                KeyboardPad keyboard = ShownPad<KeyboardPad>(ui);
                // Typing a, b, backspace, 7: the backspace removes the b, which leaves a7.
                ui.Invoke(() => { Tap(UiThread.Find<ActionButton>(keyboard, "keyA")); Tap(UiThread.Find<ActionButton>(keyboard, "keyB")); Tap(UiThread.Find<ActionButton>(keyboard, "keyBack")); Tap(UiThread.Find<ActionButton>(keyboard, "key7")); });
                Assert.Equal("a7", ui.Invoke(() => text.Text));

                // A number field gets the numeric block only.
                ui.Invoke(() => TouchScreenExtension.ShowTouchScreenExtension(number));
                keyboard = ShownPad<KeyboardPad>(ui);
                // The numeric pad has no letter keys, so Find returns null for keyA.
                Assert.Null(ui.Invoke(() => UiThread.Find<ActionButton>(keyboard, "keyA")));
                // The backspace removes the field's last character, and then 4 and 2 are typed.
                ui.Invoke(() => { Tap(UiThread.Find<ActionButton>(keyboard, "keyBack")); Tap(UiThread.Find<ActionButton>(keyboard, "key4")); Tap(UiThread.Find<ActionButton>(keyboard, "key2")); });
                Assert.Equal("42", ui.Invoke(() => number.Text));

                ui.Invoke(() => TouchScreenExtension.ShowTouchScreenExtension(list));
                ItemPickerPad picker = ShownPad<ItemPickerPad>(ui);
                ListBox items = ui.Invoke(() => UiThread.Find<ListBox>(picker, "listBoxItems"));
                // The picker lists the combo box's three items.
                Assert.Equal(3, ui.Invoke(() => items.Items.Count));
                // Selecting index 1 and tapping the list puts that item into the combo box.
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
                // Only the pad is built on the UI thread; the menu is built on the test thread,
                // with handlers that set the captured variable.
                MenuItemPickerPad pad = ui.Invoke(() => new MenuItemPickerPad { ToolStripDropDownItem = menu });
                ActionButton[] buttons = ui.Invoke(() => pad.Controls.OfType<ActionButton>().ToArray());
                // One button per drop-down item, in the items' order and with their texts.
                Assert.Equal(new[] { "Grid", "Report sheet" }, buttons.Select(b => b.Text));
                ui.Invoke(() => Tap(buttons[1]));
                Assert.Equal("Report sheet", clicked);
                // Disabling a menu item after the pad is built must disable its button too.
                ui.Invoke(() => menu.DropDownItems[0].Enabled = false);
                Assert.False(ui.Invoke(() => buttons[0].Enabled));
            }
        }
    }
}
