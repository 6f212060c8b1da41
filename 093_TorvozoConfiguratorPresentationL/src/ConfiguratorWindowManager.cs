/*
 * Defines what a configurator form reads from its window manager: title, logo, icon, tree roots,
 * selected node, image list, task pad and object pad, plus a request to show a property sheet.
 * ConfiguratorWindowManager implements it with empty defaults for subclasses to override: getters
 * return null or an empty title, the pad setters discard their value, and setting SelectedNode
 * throws.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using TorvoZo.Windows.Forms;

namespace Torvozo.ConfiguratorPresentationLayer
{
    public interface IConfiguratorWindowManager : IWindowManager
    {
        string ApplicationTitle { get; }
        Image ApplicationLogo { get; }
        Icon ApplicationIcon { get; }
        BindingList<TreeNode> RootNodes { get; }
        TreeNode SelectedNode { get; set; }
        ImageList Images { get; }
        TaskPadControl TaskPad { get; set; }
        ObjectPadControl ObjectPad { get; set; }
        event PropertySheetEventHandler PropertySheetRequired;
    }

    public class ConfiguratorWindowManager : WindowManager, IConfiguratorWindowManager
    {
        public ConfiguratorWindowManager()
        {
        }

        public virtual string ApplicationTitle
        {
            get { return string.Empty; }
        }

        public virtual Image ApplicationLogo
        {
            get { return null; }
        }

        public virtual Icon ApplicationIcon
        {
            get { return null; }
        }

        public virtual BindingList<TreeNode> RootNodes
        {
            get { return null; }
        }

        public virtual TreeNode SelectedNode
        {
            get { return null; }
            // Throws on every assignment, so a subclass used with FormConfigurator must override
            // this setter, because the form assigns it whenever a node is selected.
            set { throw new Exception("Unable to find the corresponding control"); }
        }

        public virtual ImageList Images
        {
            get { return null; }
        }

        public virtual TaskPadControl TaskPad
        {
            get { return null; }
            // The value is discarded, so the getter still returns null afterwards.
            set { }
        }

        public virtual ObjectPadControl ObjectPad
        {
            get { return null; }
            set { }
        }

        public event PropertySheetEventHandler PropertySheetRequired;
        /// <summary>
        /// Raises PropertySheetRequired with this manager as sender; does nothing while no handler
        /// is attached.
        /// </summary>
        protected virtual void OnPropertySheetRequired(PropertySheetEventArgs e)
        {
            if (PropertySheetRequired != null) PropertySheetRequired(this, e);
        }
    }
}
