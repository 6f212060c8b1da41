using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// A field that holds one object picked from a list (a combo box), with a browse button (the
	/// caller opens a pad to manage the list) and an edit button (the caller opens the object).
	/// </summary>
	public class OneToOneRelation : UserControl
	{
		private readonly ComboBox _comboBox = new ComboBox();
		private readonly Button _buttonBrowse = new Button();
		private readonly Button _buttonEdit = new Button();

		/// <summary>Raised when another object (or none) is picked.</summary>
		public event EventHandler SelectedObjectChanged;
		public event EventHandler BrowseButtonClicked;
		public event EventHandler EditButtonClicked;

		public OneToOneRelation()
		{
			_comboBox.Name = "comboBox";
			_comboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			_comboBox.Dock = DockStyle.Fill;
			_comboBox.Items.Add(string.Empty);
			_comboBox.SelectedIndexChanged += delegate { if (SelectedObjectChanged != null) SelectedObjectChanged(this, EventArgs.Empty); };
			_comboBox.KeyDown += delegate(object sender, KeyEventArgs e) { OnKeyDown(e); };
			_buttonBrowse.Name = "buttonBrowse";
			_buttonBrowse.Dock = DockStyle.Right;
			_buttonBrowse.Width = 24;
			_buttonBrowse.Text = "...";
			_buttonBrowse.Click += delegate { if (BrowseButtonClicked != null) BrowseButtonClicked(this, EventArgs.Empty); };
			_buttonEdit.Name = "buttonEdit";
			_buttonEdit.Dock = DockStyle.Right;
			_buttonEdit.Width = 24;
			_buttonEdit.Click += delegate { if (EditButtonClicked != null) EditButtonClicked(this, EventArgs.Empty); };
			Controls.Add(_comboBox);
			Controls.Add(_buttonEdit);
			Controls.Add(_buttonBrowse);
			Height = _comboBox.Height;
		}

		/// <summary>Fills the list with the objects (their ToString shown); the first entry is no object.</summary>
		public void FillValuesList(object[] values)
		{
			_comboBox.BeginUpdate();
			_comboBox.Items.Clear();
			_comboBox.Items.Add(string.Empty);
			if (values != null)
			{
				foreach (object value in values)
				{
					if (value != null) _comboBox.Items.Add(value);
				}
			}
			_comboBox.EndUpdate();
		}

		/// <summary>The object picked; null for none (or an object not in the list).</summary>
		[Browsable(false)]
		[DefaultValue(null)]
		public object SelectedObject
		{
			get { return _comboBox.SelectedIndex > 0 ? _comboBox.SelectedItem : null; }
			set
			{
				int index = value == null ? 0 : _comboBox.Items.IndexOf(value);
				_comboBox.SelectedIndex = index < 0 ? 0 : index;
			}
		}

		public Image ButtonBrowseImage
		{
			get { return _buttonBrowse.Image; }
			set { _buttonBrowse.Image = value; _buttonBrowse.Text = value == null ? "..." : string.Empty; }
		}

		public Image ButtonEditImage
		{
			get { return _buttonEdit.Image; }
			set { _buttonEdit.Image = value; }
		}

		[DefaultValue(true)]
		public bool ButtonEditVisible
		{
			get { return _buttonEdit.Visible; }
			set { _buttonEdit.Visible = value; }
		}
	}

	/// <summary>A field that holds a list of related objects (the controls inside it take the touch screen pads).</summary>
	public class OneToNRelation : UserControl
	{
	}
}
