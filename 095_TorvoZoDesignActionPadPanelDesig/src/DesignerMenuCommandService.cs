using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>
    /// The host's menu commands: a right click on the panel or a button shows the verbs of the
    /// selection (sizes, rename, properties) with Copy and Paste. Copy keeps the selected buttons
    /// through the designer serialization service; Paste adds copies of them to the panel, shifted
    /// by the grid size.
    /// </summary>
    internal class DesignerMenuCommandService : MenuCommandService
    {
        private readonly ActionPadPanelDesignerHost _host;
        private object _clipboard;

        internal DesignerMenuCommandService(ActionPadPanelDesignerHost host)
            : base(host)
        {
            _host = host;
            AddCommand(new MenuCommand(Copy, StandardCommands.Copy));
            AddCommand(new MenuCommand(Paste, StandardCommands.Paste));
        }

        /// <summary>
        /// The designer adds its own default commands too; the host's copy and paste stay, as the
        /// designer's paste would leave the pasted buttons out of the host.
        /// </summary>
        public override void AddCommand(MenuCommand command)
        {
            if (command != null && FindCommand(command.CommandID) != null) return;
            base.AddCommand(command);
        }

        /// <summary>Shows the selection's menu at the screen point x, y.</summary>
        public override void ShowContextMenu(CommandID menuID, int x, int y)
        {
            ContextMenuStrip menu = new ContextMenuStrip();
            foreach (DesignerVerb verb in Verbs)
            {
                DesignerVerb theVerb = verb;
                menu.Items.Add(verb.Text, null, delegate { theVerb.Invoke(); }).Enabled = verb.Enabled;
            }
            if (menu.Items.Count > 0) menu.Items.Add(new ToolStripSeparator());
            menu.Items.Add("Copy", null, delegate { GlobalInvoke(StandardCommands.Copy); }).Name = "Copy";
            menu.Items.Add("Paste", null, delegate { GlobalInvoke(StandardCommands.Paste); }).Enabled = _clipboard != null;
            menu.Closed += delegate { menu.BeginInvoke(new MethodInvoker(menu.Dispose)); };
            menu.Show(new Point(x, y));
        }

        private void Copy(object sender, EventArgs e)
        {
            IDesignerSerializationService serializer = (IDesignerSerializationService)_host.GetService(typeof(IDesignerSerializationService));
            ICollection selection = ((ISelectionService)_host.GetService(typeof(ISelectionService))).GetSelectedComponents();
            _clipboard = serializer.Serialize(selection);
        }

        private void Paste(object sender, EventArgs e)
        {
            if (_clipboard == null) return;
            IDesignerSerializationService serializer = (IDesignerSerializationService)_host.GetService(typeof(IDesignerSerializationService));
            IDesignerOptionService options = (IDesignerOptionService)_host.GetService(typeof(IDesignerOptionService));
            Size grid = (Size)options.GetOptionValue("WindowsFormsDesigner\\General", "GridSize");
            _host.AddControls(new ArrayList(serializer.Deserialize(_clipboard)), new Point(grid.Width, grid.Height));
        }
    }
}
