/*
 * Builds a small dialog whose property grid edits a single entry: the descriptor list holds only a
 * NamePropertyDescriptor for the component, and the grid is given a CustomTypeDescriptor built
 * from the component and that one-element list rather than the component itself.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TorvoZo.Design.ActionPadPanelDesigner;

namespace TorvoZo.Design.Dialogs
{
    /// <summary>A property grid showing the component's Name alone, to rename it (the designer's root panel).</summary>
    public class NameEditOnlyPropertyGridForm : Form
    {
        private readonly PropertyGrid _propertyGrid = new PropertyGrid();

        public NameEditOnlyPropertyGridForm(IComponent component)
        {
            Text = "Name";
            ClientSize = new Size(320, 140);
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            _propertyGrid.Name = "propertyGrid";
            _propertyGrid.Dock = DockStyle.Fill;
            // Hiding the toolbar and help pane leaves the 320 by 140 client area to the grid rows.
            _propertyGrid.ToolbarVisible = false;
            _propertyGrid.HelpVisible = false;
            List<PropertyDescriptor> descriptors = new List<PropertyDescriptor>();
            descriptors.Add(new NamePropertyDescriptor(component, new Attribute[] { CategoryAttribute.Default }));
            _propertyGrid.SelectedObject = new ActionPadPanelDesigner.CustomTypeDescriptor(component, descriptors);
            Controls.Add(_propertyGrid);
        }
    }
}
