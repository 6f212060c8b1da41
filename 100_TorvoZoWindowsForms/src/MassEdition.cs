using System;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// The label of a property sheet field. In mass edition it is a link: a click unlocks (or locks
	/// again) the fields it names, whose value is then written to every object edited.
	/// </summary>
	public class MassEditionLabel : LinkLabel
	{
		private bool _massEditionAppearance;

		public MassEditionLabel()
		{
			ResetAppareance();
		}

		public bool MassEditionAppearance
		{
			get { return _massEditionAppearance; }
			set
			{
				_massEditionAppearance = value;
				LinkArea = value ? new LinkArea(0, Text.Length) : new LinkArea(0, 0);
			}
		}

		/// <summary>Back to a plain label's look.</summary>
		public void ResetAppareance()
		{
			LinkBehavior = LinkBehavior.HoverUnderline;
			LinkColor = SystemColors.HotTrack;
			VisitedLinkColor = SystemColors.HotTrack;
			LinkVisited = false;
			MassEditionAppearance = false;
		}

		protected override void OnTextChanged(EventArgs e)
		{
			base.OnTextChanged(e);
			LinkArea = _massEditionAppearance ? new LinkArea(0, Text.Length) : new LinkArea(0, 0);
		}
	}

	/// <summary>Asks whether the lists of the objects edited at once get the items chosen added, or replaced by them.</summary>
	public class MassEdition4CollectionForm : Form
	{
		private readonly RadioButton _radioReplace = new RadioButton();
		private readonly RadioButton _radioAppend = new RadioButton();

		public MassEdition4CollectionForm()
		{
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(300, 110);
			_radioReplace.Name = "radioReplace";
			_radioReplace.Text = "Replace the lists";
			_radioReplace.Checked = true;
			_radioReplace.SetBounds(12, 12, 276, 22);
			_radioAppend.Name = "radioAppend";
			_radioAppend.Text = "Add to the lists";
			_radioAppend.SetBounds(12, 40, 276, 22);
			Button ok = new Button();
			ok.Name = "buttonOK";
			ok.Text = "OK";
			ok.DialogResult = DialogResult.OK;
			ok.SetBounds(213, 76, 75, 24);
			Controls.AddRange(new Control[] { _radioReplace, _radioAppend, ok });
			AcceptButton = ok;
		}

		public bool AppendToList
		{
			get { return _radioAppend.Checked; }
		}
	}
}
