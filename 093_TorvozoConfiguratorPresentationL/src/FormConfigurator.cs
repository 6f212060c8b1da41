/*
 * Shows the manager's topic tree on the left and its current task pad or object pad on the right,
 * and keeps both in step with the window manager. Assigning Manager unhooks the old manager's
 * events, hooks the new one's, and replays a change notification for each property the interface
 * declares, so the form matches the manager at once. From then on, PropertyChanged drives the
 * icon, title, logo, tree, group caption and pad swaps. Tree selections and task pad double-clicks
 * flow back to the manager. Property sheets and message boxes the manager asks for are shown
 * modally over this form.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using Torvozo.Internationalization;
using TorvoZo.Windows.Forms;

namespace Torvozo.ConfiguratorPresentationLayer
{
    /// <summary>
    /// Base class for configurator form with menu
    /// for clssic grid navigation.
    /// Supplies menu items for navigation through 
    /// treeview and grid items and sets up
    /// basic menu items.
    /// </summary>
    public partial class FormConfigurator : Form
    {
        /// <summary>
        /// Get standardized form-specific message originating in 
        /// the localization database of this assembly.
        /// </summary>
        private static string FindMessage(LocalizationEnum localizationNumber)
        {
            // The four menu captions are read from domain 0 of the localization database named by
            // MyLocalization.MdbFileName. The enum's integer value is the key.
            const int _cLocalizationDomain = 0;
            return LocalizedText.MyInstance.GetLocalizedText(MyLocalization.MdbFileName, _cLocalizationDomain, (int)localizationNumber);
        }

        // --- data --------------------------------------------
        ///<summary>The current taskpad.</summary>
        private TaskPadControl _currentTaskpad = null;

        ///<summary>The current object pad.</summary>
        private ObjectPadControl _currentObjectPad = null;

        /// <summary>
        /// Written only through the Manager setter, so event subscriptions are always removed from
        /// the manager they were added to.
        /// </summary>
        private IConfiguratorWindowManager _manager = null;

        /// <summary>
        /// Starts as a detached node that no tree can report, so the first real selection always
        /// differs and is passed to the manager.
        /// </summary>
        private TreeNode _curentNode = new TreeNode();

        /// <summary>The enumeration for constant localization of resources.</summary>
        private enum LocalizationEnum
        {
            /// <summary>
            /// The values serve as localization keys: Application 0, Quit 1, View 2, Window 3.
            /// Inserting a member shifts the keys of all members after it.
            /// </summary>
            Application=0,
            Quit,
            View,
            Window
        }

        /// <include file='ITorvoZoDocumentation.xml' path='//constructor[@name="Constructor"]/doc/summary/*'/>
        public FormConfigurator()
            : this(new ConfiguratorWindowManager())
        {

        }

        /// <summary>
        /// Create a new configurator form instance
        /// </summary>
        public FormConfigurator(IConfiguratorWindowManager manager)
        {
            InitializeComponent();

            // Outside the designer, the designer's fixed captions are replaced by localized text.
            if (!DesignMode)
            {
                applicationToolStripMenuItem.Text = FindMessage(LocalizationEnum.Application);
                closeToolStripMenuItem.Text = FindMessage(LocalizationEnum.Quit);
                viewToolStripMenuItem.Text = FindMessage(LocalizationEnum.View);
                windowToolStripMenuItem.Text = FindMessage(LocalizationEnum.Window);
            }

            // Must follow InitializeComponent, because the setter and the replayed notifications
            // write to topicTreeView, groupBox1 and the other designer controls.
            Manager = manager;

            // expand all nodes of the topicTreeView
            topicTreeView.ExpandAll();
        }

        public IConfiguratorWindowManager Manager
        {
            get { return _manager; }
            set
            {
                // The wait cursor is shown while events are rewired and the form is refreshed, and
                // the saved cursor is restored at the end.
                Cursor tempCursor = Cursor;
                Cursor = Cursors.WaitCursor;

                // The cast requires the manager to implement INotifyPropertyChanged; otherwise it
                // throws InvalidCastException.
                if (Manager != null)
                {
                    ((INotifyPropertyChanged)Manager).PropertyChanged -= Manager_PropertyChanged;
                    Manager.CloseWindowRequired -= Manager_CloseWindowRequired;
                    Manager.PropertySheetRequired -= Manager_PropertySheetRequired;
                    Manager.StandardMessageBoxRequired -= Manager_StandardMessageBoxRequired;
                }

                _manager = value;
                
                // The image list is set before RootNodes is replayed, so the added nodes can
                // resolve their image indexes.
                if (Manager != null) topicTreeView.ImageList = _manager.Images;

                // GetProperties on an interface type returns only the properties declared on that
                // interface, here the eight of IConfiguratorWindowManager. Images matches no case
                // and is ignored, which is why it is assigned separately above. RootNodes must not
                // be null, since both the replay and the selection step read it.
                if (Manager != null)
                {
                    ((INotifyPropertyChanged)Manager).PropertyChanged += Manager_PropertyChanged;
                    Manager.CloseWindowRequired += Manager_CloseWindowRequired;
                    Manager.PropertySheetRequired += Manager_PropertySheetRequired;
                    Manager.StandardMessageBoxRequired += Manager_StandardMessageBoxRequired;

                    // force the initial update
                    foreach (System.Reflection.PropertyInfo propertyInfo in typeof(IConfiguratorWindowManager).GetProperties())
                        Manager_PropertyChanged(Manager, new PropertyChangedEventArgs(propertyInfo.Name));

                    // select the first root node if any
                    if (Manager.RootNodes.Count > 0) Manager.SelectedNode = Manager.RootNodes[0];
                }

                Cursor = tempCursor;
            }
        }

        private void Manager_PropertySheetRequired(object sender, PropertySheetEventArgs e)
        {
            // Both pads are hidden while the dialog is open, and shown again afterwards.
            Cursor tempCursor = Cursor;
            Cursor = Cursors.WaitCursor;
            if (null != _currentTaskpad) _currentTaskpad.Visible = false;
            if (null != _currentObjectPad) _currentObjectPad.Visible = false;

            // The dialog receives the objects to edit and the control from the event arguments.
            // The using block disposes it even if ShowDialog throws.
            using (PropertySheetForm propertySheetForm = new PropertySheetForm(e.StorableObjects))
            {
                propertySheetForm.PropertySheetControl = e.Controls;

                Form currentForm = FindForm();
                if (currentForm != null) propertySheetForm.Owner = currentForm;

                // The dialog's handle is created while the wait cursor still shows. The default
                // cursor is shown only for as long as the user works in the dialog.
                propertySheetForm.CreateControl();
                Cursor = Cursors.Default;
                propertySheetForm.ShowDialog(this);
                Cursor = Cursors.WaitCursor;
                // Processes pending messages, such as repaints of the area the dialog covered,
                // before the pads are shown again.
                Application.DoEvents();

                propertySheetForm.Dispose();
            }
            // The pads reappear however the dialog was closed.
            if (null != _currentTaskpad) _currentTaskpad.Visible = true;
            if (null != _currentObjectPad) _currentObjectPad.Visible = true;

            Cursor = tempCursor;
        }

        /// <summary>
        /// Dispatches on the property name. Names not listed here, including Images and any
        /// inherited property, are ignored.
        /// </summary>
        private void Manager_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (Manager == null) return;

            Cursor tempCursor = Cursor;
            Cursor = Cursors.WaitCursor;

            switch (e.PropertyName)
            {
                case "ApplicationIcon":
                    Icon = Manager.ApplicationIcon;
                    break;

                case "ApplicationTitle":
                    Text = Manager.ApplicationTitle;
                    break;

                case "ApplicationLogo":
                    pictureBoxApplicationLogo.Image = Manager.ApplicationLogo;
                    break;

                case "RootNodes":
                    // The nodes shown before, maybe of a previous manager, are replaced.
                    topicTreeView.Nodes.Clear();
                    // The manager's own TreeNode objects are added. WinForms lets a node belong to
                    // only one tree, so Add throws if a node is still attached elsewhere.
                    foreach (TreeNode node in Manager.RootNodes)
                    {
                        topicTreeView.Nodes.Add(node);
                    }

                    // select and load first topic after all root nodes are setup
                    if (topicTreeView.Nodes.Count > 0)
                    {
                        // The first root is selected in the tree and reported to the manager, so
                        // the right pane loads its topic.
                        topicTreeView.SelectNodeFromPath(topicTreeView.Nodes[0].FullPath, "/");
                        Manager.SelectedNode = topicTreeView.Nodes[0];
                    }

                    break;

                case "SelectedNode":
                    // No title while no node is selected, e.g. before the manager has any root node.
                    groupBox1.Text = null != Manager.SelectedNode ? Manager.SelectedNode.Text : string.Empty;
                    break;

                case "TaskPad":
                    // The old pad is kept so that its handler can be removed and the pad taken out
                    // of the panel after the new one is in front.
                    TaskPadControl oldTaskPad = _currentTaskpad;
                    if (null != oldTaskPad) oldTaskPad.DoubleClick -= new EventHandler(Taskpad_DoubleClick);

                    //remove current foreground taskpad
                    _currentTaskpad = Manager.TaskPad;
                    // Task pad layout: no border, top at 28, no padding. The ObjectPad case
                    // restores the designer layout instead: a single border, top at 27 and padding
                    // 5,0,5,5.
                    panel_Right.BorderStyle = BorderStyle.None;
                    panel_Right.Location = new Point(0, 28);
                    panel_Right.Padding = new Padding(0, 0, 0, 0);

                    if (null != _currentTaskpad)
                    {
                        //add new taskpad to the front
                        panel_Right.Controls.Add(_currentTaskpad);
                        _currentTaskpad.BorderStyle = BorderStyle.None;
                        _currentTaskpad.Dock = DockStyle.Fill;
                        _currentTaskpad.Visible = true;
                        _currentTaskpad.BringToFront();
                        _currentTaskpad.DoubleClick += new EventHandler(Taskpad_DoubleClick);
                    }

                    // Removed only after the new pad is added, so the panel is never empty in
                    // between. Unlike an old object pad, it is not disposed here.
                    if (null != oldTaskPad) panel_Right.Controls.Remove(oldTaskPad);

                    break;

                case "ObjectPad":
                    ObjectPadControl oldObjectPad = _currentObjectPad;
                    panel_Right.BorderStyle = BorderStyle.FixedSingle;
                    panel_Right.Location = new Point(0, 27);
                    panel_Right.Padding = new Padding(5, 0, 5, 5);

                    _currentObjectPad = Manager.ObjectPad;
                    if (null != _currentObjectPad)
                    {
                        panel_Right.Controls.Add(_currentObjectPad);
                        // The grid is filtered before the pad is docked and shown.
                        _currentObjectPad.FilterGrid();
                        _currentObjectPad.Dock = DockStyle.Fill;
                        _currentObjectPad.Visible = true;
                        _currentObjectPad.BringToFront();
                    }

                    // A replaced object pad is removed and disposed, so the manager must not hand
                    // the same instance in again after it has been replaced.
                    if (null != oldObjectPad)
                    {
                        panel_Right.Controls.Remove(oldObjectPad);
                        oldObjectPad.Dispose();
                    }

                    break;
                default:
                    break;
            }

            Cursor = tempCursor;
        }

        /// <summary>
        /// Acts only when the task pad raises DoubleClick with LayoutEventArgs whose
        /// AffectedProperty holds a node path separated by "/", for example "Topic/Subtopic". Plain
        /// EventArgs change nothing.
        /// </summary>
        private void Taskpad_DoubleClick(object sender, EventArgs e)
        {
            Cursor tempCursor = Cursor;
            Cursor = Cursors.WaitCursor;

            // used to identify which detail of taskpad was double-clicked
            if (e is LayoutEventArgs)
            {
                LayoutEventArgs layoutEventArgs = (LayoutEventArgs)e;
                topicTreeView.SelectNodeFromPath(layoutEventArgs.AffectedProperty, "/");
            }

            Cursor = tempCursor;
        }

        private void Manager_StandardMessageBoxRequired(object sender, StandardMessageBoxEventArgs e)
        {
            // The form becomes the message box owner unless the caller already set one. Handled
            // tells the manager the request was answered and Result carries the user's choice.
            if (e.Parameters.Owner == null) e.Parameters.Owner = this;
            e.Result = StandardMessageBox.Show(e.Parameters);
            e.Handled = true;
        }

        private void topicTreeView_SelectedChanged(object sender, TreeViewEventArgs e)
        {
            Cursor pStateOld = this.Cursor;
            this.Cursor = Cursors.WaitCursor;

            // Compares the nodes themselves, so a different node with the same caption is told too.
            if (_curentNode != e.Node)
            {
                _curentNode = e.Node;
                // A manager that raises PropertyChanged for SelectedNode then updates the group
                // caption through Manager_PropertyChanged.
                Manager.SelectedNode = e.Node;
            }

            this.Cursor = pStateOld;
        }

        /// <summary>
        /// The Close menu entry and a manager's close request both close the form in the same way.
        /// </summary>
        private void closeToolStripMenuItem_Click(Object sender, EventArgs e)
        {
            Close();
        }

        #region Menu Events

        private void Manager_CloseWindowRequired(Object sender, EventArgs e)
        {
            Close();
        }

        #endregion

        /// <summary>
        /// The task pad's handler is detached, and setting Manager to null makes the setter detach
        /// all four manager handlers, so the manager keeps no reference to this form through its
        /// events.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // unhook the event handler for the configurator window taskpad if present
                if (null != _currentTaskpad)
                    _currentTaskpad.DoubleClick -= new EventHandler(Taskpad_DoubleClick);

                if (components != null) components.Dispose();
            }

            base.Dispose(disposing);
            Manager = null;
        }
    }
}
