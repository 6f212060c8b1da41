/*
 * This window hosts the panel designer. The host gets the form as its property editor provider and
 * is loaded from the file's XML; only then is its view docked beside a property grid and a
 * toolbar. Each selection change in the host is pushed to the grid. Save flushes the host and
 * writes its loader's XML over the same file. The host lives as long as the form and is disposed
 * with it.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.IO;
using System.Windows.Forms;
using TorvoZo.Design.ActionPadPanelDesigner;
using TorvoZo.Windows.Forms;

namespace ActionPadDesignerExample
{
	/// <summary>
	/// The caller's part of the designer: ActionPadDesignerExample.exe [panel.xml] loads the panel
	/// (default: SamplePanel.xml beside the program) into an ActionPadPanelDesignerHost, shows its
	/// view beside a property grid of the selection, and Save writes the panel back to the file.
	/// </summary>
	public class DesignerForm : Form, IPropertyEditorProviderService
	{
		private readonly ActionPadPanelDesignerHost _host = new ActionPadPanelDesignerHost();
		private readonly PropertyGrid _propertyGrid = new PropertyGrid();
		private readonly string _fileName;

		public DesignerForm(string fileName)
		{
			_fileName = fileName;
			Text = "ActionPad panel designer - " + Path.GetFileName(fileName);
			ClientSize = new System.Drawing.Size(760, 420);
			// The service is registered before the markup is loaded.
			_host.AddService(typeof(IPropertyEditorProviderService), this);
			// If the file cannot be read, the constructor throws and no window is shown.
			_host.LoadFromXmlString(File.ReadAllText(fileName));

			ToolStrip toolStrip = new ToolStrip();
			toolStrip.Items.Add(new ToolStripButton("Add button", null, delegate { _host.AddNewControl(new System.Drawing.Design.ToolboxItem(typeof(ActionButton))); }) { Name = "buttonAdd" });
			toolStrip.Items.Add(new ToolStripButton("Save", null, delegate { Save(); }) { Name = "buttonSave" });
			_propertyGrid.Dock = DockStyle.Right;
			_propertyGrid.Width = 280;
			Control view = _host.GetView();
			view.Dock = DockStyle.Fill;
			// Controls added later dock first, so the toolbar takes the top, the grid the right
			// edge, and the view fills what is left.
			Controls.Add(view);
			Controls.Add(_propertyGrid);
			Controls.Add(toolStrip);
			// The selection service comes from the host, so the grid shows whatever the designer
			// surface has selected.
			_host.SelectionsChanged += delegate { ShowProperties(((ISelectionService)_host.GetService(typeof(ISelectionService))).GetSelectedComponents()); };
		}

		public ActionPadPanelDesignerHost Host
		{
			get { return _host; }
		}

		/// <summary>The panel's markup as designed now.</summary>
		public string GetXml()
		{
			// Flush makes the loader write pending changes into XmlString; without it, the XML
			// could miss the latest edits.
			_host.Flush();
			return ((MyXamlDesignerLoader)_host.DesignerLoader).XmlString;
		}

		public void Save()
		{
			File.WriteAllText(_fileName, GetXml());
		}

		public void ShowProperties(ICollection components)
		{
			// The grid takes an array, so the selection is copied into one; an empty selection
			// leaves the grid blank.
			object[] selected = new object[components.Count];
			components.CopyTo(selected, 0);
			_propertyGrid.SelectedObjects = selected;
		}

		public void ShowProperties(IComponent component)
		{
			_propertyGrid.SelectedObject = component;
		}

		protected override void Dispose(bool disposing)
		{
			// The host is disposed only on the disposing path, before the base form releases its
			// controls.
			if (disposing) _host.Dispose();
			base.Dispose(disposing);
		}
	}

	public static class Program
	{
		[STAThread]
		public static void Main(string[] args)
		{
			Application.EnableVisualStyles();
			// With no argument, the program opens SamplePanel.xml in its own folder, not the
			// current directory.
			string fileName = args.Length > 0 ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SamplePanel.xml");
			Application.Run(new DesignerForm(fileName));
		}
	}
}
