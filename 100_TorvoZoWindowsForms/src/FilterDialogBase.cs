using System;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// A borderless window that drops down under a field and hides itself when another window is
	/// activated.
	/// </summary>
	public class PopupForm : Form
	{
		public PopupForm()
		{
			FormBorderStyle = FormBorderStyle.FixedToolWindow;
			ControlBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.Manual;
			Size = new Size(220, 180);
		}

		/// <summary>The window the popup drops down from; it stays above it.</summary>
		public Form PopupOwner
		{
			get { return Owner; }
			set { Owner = value; }
		}

		protected override void OnDeactivate(EventArgs e)
		{
			base.OnDeactivate(e);
			Hide();
		}
	}

	/// <summary>
	/// A column's filter dialog of the object pad, given by the manager (GetFilterDialog): the user
	/// picks the object the column is filtered on; the dialog hides with DialogResult OK.
	/// </summary>
	public class FilterDialogBase : PopupForm
	{
		/// <summary>What the filter row shows for a filter on no object.</summary>
		public static readonly string NullObjectString = "(none)";

		public string ColumnName { get; set; }

		/// <summary>The object picked (null: the filter on no object).</summary>
		public virtual object SelectedObject { get; set; }

		protected override void OnVisibleChanged(EventArgs e)
		{
			if (Visible) DialogResult = DialogResult.None;
			base.OnVisibleChanged(e);
		}

		/// <summary>Ends the dialog with the object picked.</summary>
		protected void Pick(object selectedObject)
		{
			SelectedObject = selectedObject;
			DialogResult = DialogResult.OK;
			Hide();
		}

		protected override bool ProcessDialogKey(Keys keyData)
		{
			if (keyData == Keys.Escape)
			{
				DialogResult = DialogResult.Cancel;
				Hide();
				return true;
			}
			return base.ProcessDialogKey(keyData);
		}
	}

	/// <summary>A filter dialog that lists the objects to filter on.</summary>
	public class ObjectFilterDialog : FilterDialogBase
	{
		private readonly ListBox _listBox = new ListBox();

		public ObjectFilterDialog()
		{
			_listBox.Name = "listBoxObjects";
			_listBox.Dock = DockStyle.Fill;
			_listBox.IntegralHeight = false;
			_listBox.Click += delegate { if (_listBox.SelectedItem != null) Pick(_listBox.SelectedItem); };
			_listBox.KeyDown += delegate(object sender, KeyEventArgs e) { if (e.KeyCode == Keys.Return && _listBox.SelectedItem != null) Pick(_listBox.SelectedItem); };
			Controls.Add(_listBox);
		}

		public ObjectFilterDialog(object[] objects) : this()
		{
			FillValues(objects);
		}

		public void FillValues(object[] objects)
		{
			_listBox.Items.Clear();
			if (objects != null) _listBox.Items.AddRange(objects);
		}

		public override object SelectedObject
		{
			get { return base.SelectedObject; }
			set
			{
				base.SelectedObject = value;
				_listBox.SelectedItem = value;
			}
		}
	}

	/// <summary>The list of the objects a property sheet edits at once (mass edition).</summary>
	public class BoundObjectsForm : PopupForm
	{
		private readonly ListBox _listBox = new ListBox();

		public BoundObjectsForm()
		{
			_listBox.Name = "listBoxBoundObjects";
			_listBox.Dock = DockStyle.Fill;
			_listBox.IntegralHeight = false;
			Controls.Add(_listBox);
		}

		public void FillValues(object[] objects)
		{
			_listBox.Items.Clear();
			if (objects != null) _listBox.Items.AddRange(objects);
			Text = _listBox.Items.Count.ToString();
		}
	}
}
