using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraGrid.Views.Grid;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// The base of the touch screen pads: a surface of touch buttons that act on the control it
	/// feeds (ControlToBeFed), shown by TouchScreenExtension beside that control.
	/// </summary>
	public abstract class TouchScreenPad : UserControl, ITouchScreenControl
	{
		protected const int KeySize = 40;
		private Control _controlToBeFed;

		protected TouchScreenPad()
		{
			BackColor = TorvoZo.Drawing.Colors.Anthracite;
			Font = TorvoZo.Drawing.Fonts.DefaultFont;
		}

		public Control ControlToBeFed
		{
			get { return _controlToBeFed; }
			set
			{
				_controlToBeFed = value;
				OnControlToBeFedChanged();
			}
		}

		/// <summary>Called when the pad is given another control to feed.</summary>
		protected virtual void OnControlToBeFedChanged()
		{
		}

		public virtual bool MayOverlay
		{
			get { return false; }
		}

		public bool CustomLocation { get; set; }

		public void ApplyCustomLocation()
		{
			TouchScreenExtension.AlignTouchscreenExtensionFormBottomRightOutside(this);
		}

		/// <summary>A touch button at the given place on the pad.</summary>
		protected ActionButton AddKey(string text, int x, int y, int width, EventHandler click)
		{
			ActionButton button = new NoActivationActionButton();
			button.Name = "key" + text;
			button.Text = text;
			button.Font = TorvoZo.Drawing.Fonts.DefaultFont;
			button.SetBounds(x, y, width, KeySize);
			button.Click += click;
			Controls.Add(button);
			return button;
		}

		/// <summary>Sizes the pad to its buttons.</summary>
		protected void FitToKeys()
		{
			int right = 0, bottom = 0;
			foreach (Control control in Controls)
			{
				if (!control.Visible && control.Parent.Visible) continue;
				right = Math.Max(right, control.Right);
				bottom = Math.Max(bottom, control.Bottom);
			}
			ClientSize = new Size(right + 2, bottom + 2);
		}
	}

	/// <summary>
	/// The keyboard: letters, digits (a numeric block, or the digit row), space, back space and the
	/// key that goes on to the next field. The text goes to the control fed, or as key strokes to the
	/// control that has the focus when it feeds none (the on-screen keyboard).
	/// </summary>
	public class KeyboardPad : TouchScreenPad
	{
		private static readonly string[] _letterRows = { "1234567890", "QWERTYUIOP", "ASDFGHJKL", "ZXCVBNM" };
		private bool _allowFunctionKeys = true;
		private bool _allowKeys = true;
		private bool _showNumericKeys;
		private bool _showKeys = true;
		private bool _dynamicDisplay = true;
		private bool _showCloseButton;
		private bool _shift;

		public KeyboardPad()
		{
			Name = "KeyboardPad";
			BuildKeys();
		}

		/// <summary>The row of function keys F1..F12 is shown with the letters.</summary>
		public bool AllowFunctionKeys
		{
			get { return _allowFunctionKeys; }
			set { _allowFunctionKeys = value; BuildKeys(); }
		}

		/// <summary>The letter keys can be used (else they are shown disabled).</summary>
		public bool AllowKeys
		{
			get { return _allowKeys; }
			set { _allowKeys = value; BuildKeys(); }
		}

		/// <summary>The numeric block is shown.</summary>
		public bool ShowNumericKeys
		{
			get { return _showNumericKeys; }
			set { _showNumericKeys = value; BuildKeys(); }
		}

		/// <summary>The letter keys are shown.</summary>
		public bool ShowKeys
		{
			get { return _showKeys; }
			set { _showKeys = value; BuildKeys(); }
		}

		/// <summary>The keys shown follow the control fed: only the numeric block for a number field.</summary>
		public bool DynamicDisplay
		{
			get { return _dynamicDisplay; }
			set { _dynamicDisplay = value; BuildKeys(); }
		}

		/// <summary>A key that hides the pad's window.</summary>
		public bool ShowCloseButton
		{
			get { return _showCloseButton; }
			set { _showCloseButton = value; BuildKeys(); }
		}

		protected override void OnControlToBeFedChanged()
		{
			if (_dynamicDisplay) BuildKeys();
		}

		private bool IsNumericField
		{
			get { return ControlToBeFed is NumericUpDown || ControlToBeFed is NumericBox; }
		}

		private void BuildKeys()
		{
			SuspendLayout();
			while (Controls.Count > 0) Controls[0].Dispose();
			bool showKeys = _showKeys && !(_dynamicDisplay && IsNumericField);
			bool showNumericKeys = _showNumericKeys || (_dynamicDisplay && IsNumericField);
			int y = 2;
			int x;
			if (showKeys)
			{
				if (_allowFunctionKeys)
				{
					for (int f = 1; f <= 12; f++)
					{
						Keys key = (Keys)Enum.Parse(typeof(Keys), "F" + f);
						AddKey("F" + f, 2 + (f - 1) * KeySize, y, KeySize, delegate { SendKeyStroke("{" + key.ToString().ToUpperInvariant() + "}"); });
					}
					y += KeySize;
				}
				for (int row = 0; row < _letterRows.Length; row++)
				{
					x = 2 + row * KeySize / 2;
					foreach (char letter in _letterRows[row])
					{
						char c = letter;
						ActionButton key = AddKey(c.ToString(), x, y, KeySize, delegate { SendText(_shift ? c.ToString() : char.ToLowerInvariant(c).ToString()); });
						key.Enabled = _allowKeys || char.IsDigit(c);
						x += KeySize;
					}
					y += KeySize;
				}
				AddKey("Shift", 2, y, KeySize * 2, delegate(object sender, EventArgs e) { _shift = !_shift; ((ActionButton)sender).Pressed = _shift; });
				AddKey(" ", 2 + KeySize * 2, y, KeySize * 5, delegate { SendText(" "); }).Name = "keySpace";
			}
			x = showKeys ? 2 + KeySize * 11 : 2;
			int top = showKeys && _allowFunctionKeys ? 2 + KeySize : 2;
			if (showNumericKeys)
			{
				string[] block = { "789", "456", "123", "0.-" };
				for (int row = 0; row < block.Length; row++)
				{
					for (int column = 0; column < 3; column++)
					{
						string text = block[row][column].ToString();
						if (text == ".") text = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
						string sent = text;
						AddKey(text, x + column * KeySize, top + row * KeySize, KeySize, delegate { SendText(sent); });
					}
				}
				x += KeySize * 3;
			}
			AddKey("<-", x, top, KeySize * 2, delegate { BackSpace(); }).Name = "keyBack";
			AddKey("Next", x, top + KeySize, KeySize * 2, delegate { TouchScreenExtension.SelectNext(true); }).Name = "keyNext";
			if (_showCloseButton)
			{
				AddKey("X", x, top + KeySize * 2, KeySize * 2, delegate { if (ParentForm != null) ParentForm.Hide(); }).Name = "keyClose";
			}
			FitToKeys();
			ResumeLayout();
		}

		/// <summary>Types the text into the control fed (or as key strokes where no control is fed).</summary>
		protected void SendText(string text)
		{
			Control target = ControlToBeFed;
			if (target is TextBoxBase)
			{
				((TextBoxBase)target).SelectedText = text;
			}
			else if (target is ComboBox && ((ComboBox)target).DropDownStyle != ComboBoxStyle.DropDownList)
			{
				((ComboBox)target).SelectedText = text;
			}
			else if (target is UpDownBase)
			{
				target.Text += text;
			}
			else
			{
				SendKeyStroke(System.Text.RegularExpressions.Regex.Replace(text, @"[+^%~(){}\[\]]", "{$0}"));
			}
		}

		private void BackSpace()
		{
			Control target = ControlToBeFed;
			if (target is TextBoxBase)
			{
				TextBoxBase textBox = (TextBoxBase)target;
				if (textBox.SelectionLength == 0 && textBox.SelectionStart > 0)
				{
					textBox.Select(textBox.SelectionStart - 1, 1);
				}
				textBox.SelectedText = string.Empty;
			}
			else if (target is UpDownBase || target is ComboBox)
			{
				if (target.Text.Length > 0) target.Text = target.Text.Substring(0, target.Text.Length - 1);
			}
			else
			{
				SendKeyStroke("{BACKSPACE}");
			}
		}

		private static void SendKeyStroke(string keys)
		{
			SendKeys.Send(keys);
		}
	}

	/// <summary>A keyboard of the numeric block only, for a value to enter.</summary>
	public class ValueEntryPad : KeyboardPad
	{
		public ValueEntryPad()
		{
			Name = "ValueEntryPad";
			ShowKeys = false;
			ShowNumericKeys = true;
		}
	}

	/// <summary>A calendar and a Today key for a DateTimePicker.</summary>
	public class DateTimePickerPad : TouchScreenPad
	{
		private readonly MonthCalendar _calendar = new MonthCalendar();

		public DateTimePickerPad()
		{
			Name = "DateTimePickerPad";
			_calendar.Name = "calendar";
			_calendar.MaxSelectionCount = 1;
			_calendar.Location = new Point(2, 2);
			_calendar.DateSelected += delegate(object sender, DateRangeEventArgs e) { SetDate(e.Start); };
			Controls.Add(_calendar);
			AddKey(Properties.Resources.Today, 2, _calendar.Bottom + 2, _calendar.Width, delegate { SetDate(DateTime.Today); }).Name = "keyToday";
			FitToKeys();
		}

		protected override void OnControlToBeFedChanged()
		{
			DateTimePicker picker = ControlToBeFed as DateTimePicker;
			if (picker != null) _calendar.SetDate(picker.Value);
		}

		/// <summary>Gives the picker the day, keeping its time of day.</summary>
		private void SetDate(DateTime day)
		{
			DateTimePicker picker = ControlToBeFed as DateTimePicker;
			if (picker != null) picker.Value = day.Date + picker.Value.TimeOfDay;
		}
	}

	/// <summary>The items of a combo box as a list to tap.</summary>
	public class ItemPickerPad : TouchScreenPad
	{
		private readonly ListBox _listBox = new ListBox();

		public ItemPickerPad()
		{
			Name = "ItemPickerPad";
			_listBox.Name = "listBoxItems";
			_listBox.DrawMode = DrawMode.OwnerDrawFixed;
			_listBox.ItemHeight = KeySize;
			_listBox.IntegralHeight = false;
			_listBox.SetBounds(2, 2, 240, KeySize * 6);
			_listBox.DrawItem += DrawItem;
			_listBox.Click += delegate { Pick(); };
			Controls.Add(_listBox);
			FitToKeys();
		}

		protected override void OnControlToBeFedChanged()
		{
			_listBox.Items.Clear();
			ComboBox comboBox = ControlToBeFed as ComboBox;
			if (comboBox != null)
			{
				foreach (object item in comboBox.Items) _listBox.Items.Add(comboBox.GetItemText(item));
				_listBox.SelectedIndex = comboBox.SelectedIndex;
			}
		}

		private void Pick()
		{
			ComboBox comboBox = ControlToBeFed as ComboBox;
			if (comboBox != null && _listBox.SelectedIndex >= 0)
			{
				comboBox.SelectedIndex = _listBox.SelectedIndex;
				if (ParentForm != null) ParentForm.Hide();
			}
		}

		private void DrawItem(object sender, DrawItemEventArgs e)
		{
			e.DrawBackground();
			if (e.Index >= 0)
			{
				TextRenderer.DrawText(e.Graphics, _listBox.Items[e.Index].ToString(), _listBox.Font, e.Bounds, e.ForeColor, TextFormatFlags.VerticalCenter);
			}
		}
	}

	/// <summary>Keys that move through the rows of a list (ListBox, ListView).</summary>
	public class ListPad : TouchScreenPad
	{
		public ListPad()
		{
			Name = "ListPad";
			AddKey("|<", 2, 2, KeySize, delegate { Move(int.MinValue); }).Name = "keyFirst";
			AddKey("<", 2 + KeySize, 2, KeySize, delegate { Move(-1); }).Name = "keyPrevious";
			AddKey(">", 2 + KeySize * 2, 2, KeySize, delegate { Move(1); }).Name = "keyNext";
			AddKey(">|", 2 + KeySize * 3, 2, KeySize, delegate { Move(int.MaxValue); }).Name = "keyLast";
			FitToKeys();
		}

		/// <summary>Moves the selection by the step (int.MinValue: to the first row, int.MaxValue: to the last).</summary>
		protected virtual void Move(int step)
		{
			ListBox listBox = ControlToBeFed as ListBox;
			ListView listView = ControlToBeFed as ListView;
			int count = listBox != null ? listBox.Items.Count : listView != null ? listView.Items.Count : 0;
			if (count == 0) return;
			int current = listBox != null ? listBox.SelectedIndex : listView.SelectedIndices.Count > 0 ? listView.SelectedIndices[0] : -1;
			int index = NewIndex(current, step, count);
			if (listBox != null)
			{
				listBox.ClearSelected();
				listBox.SelectedIndex = index;
			}
			else
			{
				listView.SelectedIndices.Clear();
				listView.Items[index].Selected = true;
				listView.Items[index].Focused = true;
				listView.EnsureVisible(index);
			}
		}

		protected static int NewIndex(int current, int step, int count)
		{
			if (step == int.MinValue) return 0;
			if (step == int.MaxValue) return count - 1;
			return Math.Max(0, Math.Min(count - 1, current + step));
		}
	}

	/// <summary>Keys that move the focused row of a grid.</summary>
	public class GridPad : ListPad
	{
		public GridPad()
		{
			Name = "GridPad";
		}

		protected override void Move(int step)
		{
			Grid grid = ControlToBeFed as Grid;
			GridView view = grid == null ? null : grid.MainView as GridView;
			if (view == null || view.RowCount == 0) return;
			view.FocusedRowHandle = NewIndex(view.FocusedRowHandle < 0 ? 0 : view.FocusedRowHandle, step, view.RowCount);
		}
	}

	/// <summary>Keys that move through a tree and open or close its nodes.</summary>
	public class TreeViewPad : TouchScreenPad
	{
		public TreeViewPad()
		{
			Name = "TreeViewPad";
			AddKey("^", 2, 2, KeySize, delegate { Step(false); }).Name = "keyUp";
			AddKey("v", 2 + KeySize, 2, KeySize, delegate { Step(true); }).Name = "keyDown";
			AddKey("+", 2 + KeySize * 2, 2, KeySize, delegate { Node(true); }).Name = "keyExpand";
			AddKey("-", 2 + KeySize * 3, 2, KeySize, delegate { Node(false); }).Name = "keyCollapse";
			FitToKeys();
		}

		private void Step(bool down)
		{
			TreeView tree = ControlToBeFed as TreeView;
			if (tree == null) return;
			if (tree.SelectedNode == null)
			{
				if (tree.Nodes.Count > 0) tree.SelectedNode = tree.Nodes[0];
				return;
			}
			TreeNode next = down ? tree.SelectedNode.NextVisibleNode : tree.SelectedNode.PrevVisibleNode;
			if (next != null) tree.SelectedNode = next;
		}

		private void Node(bool expand)
		{
			TreeView tree = ControlToBeFed as TreeView;
			if (tree == null || tree.SelectedNode == null) return;
			if (expand) tree.SelectedNode.Expand(); else tree.SelectedNode.Collapse();
		}
	}

	/// <summary>Keys that scroll a scrollable control (the page of a report).</summary>
	public class ScrollPad : TouchScreenPad
	{
		/// <summary>The least height of a pad's list, so that the side bar's keys fit beside it.</summary>
		public const int MinimumListHeight = 3 * KeySize;

		public ScrollPad()
		{
			Name = "ScrollPad";
			AddKey("^", 2 + KeySize, 2, KeySize, delegate { Scroll(0, -1); }).Name = "keyUp";
			AddKey("<", 2, 2 + KeySize, KeySize, delegate { Scroll(-1, 0); }).Name = "keyLeft";
			AddKey(">", 2 + KeySize * 2, 2 + KeySize, KeySize, delegate { Scroll(1, 0); }).Name = "keyRight";
			AddKey("v", 2 + KeySize, 2 + KeySize * 2, KeySize, delegate { Scroll(0, 1); }).Name = "keyDown";
			FitToKeys();
		}

		/// <summary>Makes the height of a list of items on a pad at least MinimumListHeight.</summary>
		public static void UpdateFiller(int itemCount, Control pad, ref int height)
		{
			if (itemCount > 0 && height < MinimumListHeight)
			{
				height = MinimumListHeight;
			}
		}

		private void Scroll(int dx, int dy)
		{
			ScrollableControl target = ControlToBeFed as ScrollableControl;
			if (target == null) return;
			Point position = target.AutoScrollPosition;
			target.AutoScrollPosition = new Point(-position.X + dx * target.ClientSize.Width / 2, -position.Y + dy * target.ClientSize.Height / 2);
		}
	}

	/// <summary>
	/// The bar beside a pad in its floating window: the pad, then keys for the previous and next
	/// fields and (SideBarEscape) a key that hides the window.
	/// </summary>
	internal class SideBar : UserControl
	{
		private const int KeySize = 40;
		private readonly Panel _keys = new Panel();
		private readonly ActionButton _keyEscape;
		private Control _touchscreenControl;

		public SideBar()
		{
			BackColor = TorvoZo.Drawing.Colors.Anthracite;
			_keys.Width = KeySize + 4;
			_keys.Dock = DockStyle.Right;
			AddKey("keyPrevious", "<<", 2, delegate { TouchScreenExtension.SelectNext(false); });
			AddKey("keyNextField", ">>", 2 + KeySize, delegate { TouchScreenExtension.SelectNext(true); });
			_keyEscape = AddKey("keyEscape", "Esc", 2 + KeySize * 2, delegate { if (ParentForm != null) ParentForm.Hide(); });
			Controls.Add(_keys);
		}

		private ActionButton AddKey(string name, string text, int y, EventHandler click)
		{
			ActionButton key = new NoActivationActionButton();
			key.Name = name;
			key.Text = text;
			key.SetBounds(2, y, KeySize, KeySize);
			key.Click += click;
			_keys.Controls.Add(key);
			return key;
		}

		public bool ShowEscape
		{
			get { return _keyEscape.Visible; }
			set { _keyEscape.Visible = value; }
		}

		/// <summary>The pad shown; the bar takes the pad's size plus its keys.</summary>
		public Control TouchscreenControl
		{
			get { return _touchscreenControl; }
			set
			{
				if (_touchscreenControl != null)
				{
					_touchscreenControl.SizeChanged -= TouchscreenControlSizeChanged;
					Controls.Remove(_touchscreenControl);
				}
				_touchscreenControl = value;
				if (_touchscreenControl != null)
				{
					_touchscreenControl.Location = Point.Empty;
					_touchscreenControl.Visible = true;
					Controls.Add(_touchscreenControl);
					_touchscreenControl.SizeChanged += TouchscreenControlSizeChanged;
				}
				TouchscreenControlSizeChanged(this, EventArgs.Empty);
			}
		}

		private void TouchscreenControlSizeChanged(object sender, EventArgs e)
		{
			Size size = _touchscreenControl == null ? Size.Empty : _touchscreenControl.Size;
			Size = new Size(size.Width + _keys.Width, Math.Max(size.Height, KeySize * 3 + 4));
		}
	}
}
