/*
 * Opens an 800 by 600 window whose only child is a report viewer docked to fill it, showing the
 * report document given to the constructor.
 */
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace TorvoZo.Windows.Forms
{
	/// <summary>A window that shows a report in a ReportViewerControl.</summary>
	public class ReportPreviewForm : Form
	{
		private readonly ReportViewerControl _reportViewer = new ReportViewerControl();

		public ReportPreviewForm(ReportDocument reportDocument)
		{
			Size = new Size(800, 600);
			_reportViewer.Name = "reportViewer";
			_reportViewer.Dock = DockStyle.Fill;
			Controls.Add(_reportViewer);
			_reportViewer.ReportDocument = reportDocument;
		}

		/// <summary>
		/// Gives callers the viewer itself once the window exists.
		/// </summary>
		public ReportViewerControl ReportViewer
		{
			get { return _reportViewer; }
		}
	}
}
