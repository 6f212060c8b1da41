/*
 * Shows one or more components in a PropertyGrid through wrappers that pair each component with a
 * hand-picked list of property descriptors. The nested Constants class builds these lists once,
 * picking descriptors by name from TypeDescriptor for Control, ActionButton, TableLayoutPanel and
 * ActionPadPanel. The constructors pick a wrapper for each component by its runtime type and pass
 * the wrappers to the grid in place of the raw components. The grid sorts alphabetically and shows
 * its command area only when the single or first component is a TableLayoutPanel.
 */
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

using TorvoZo.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner {

  /// <summary>
  /// Summary description for PropertyGridForm.
  /// </summary>
  public class PropertyGridForm : Form {
    /// <summary>
    /// Created in InitializeComponent, so every constructor must call that before setting any grid
    /// property.
    /// </summary>
    private System.Windows.Forms.PropertyGrid propertyGrid;
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components;

    #region Constants

    /// <summary>
    /// The static constructor runs once, before the first member access, so all form instances
    /// share these lists. Callers must copy a list before adding to it, as the ActionPadPanel
    /// wrapper does.
    /// </summary>
    public static class Constants {
      public static PropertyDescriptorCollection ControlAllProps;
      public static List<PropertyDescriptor> ControlProperties;
      public static PropertyDescriptorCollection ActionButtonAllProps;
      public static List<PropertyDescriptor> ActionButtonProperties;
      public static PropertyDescriptorCollection
        TableLayoutPanelAllProps;
      public static List<PropertyDescriptor>
        TableLayoutPanelProperties;
      public static PropertyDescriptorCollection
        ActionPadPanelAllProps;
      public static List<PropertyDescriptor>
        ActionPadPanelProperties;

      /// <summary>
      /// The PropertyDescriptorCollection string indexer returns null for an unknown name. A
      /// misspelled or absent property therefore adds a null entry here rather than throwing.
      /// </summary>
      static Constants() {
        ControlAllProps =
          TypeDescriptor.GetProperties(typeof(Control));
        ControlProperties = new List<PropertyDescriptor>();
        ActionButtonAllProps =
          TypeDescriptor.GetProperties(typeof(ActionButton));
        ActionButtonProperties = new List<PropertyDescriptor>();
        TableLayoutPanelAllProps =
          TypeDescriptor.GetProperties(
            typeof(TableLayoutPanel));
        TableLayoutPanelProperties = new List<PropertyDescriptor>();
        ActionPadPanelAllProps =
          TypeDescriptor.GetProperties(
            typeof(ActionPadPanel));
        ActionPadPanelProperties = new List<PropertyDescriptor>();

        ControlProperties.Add(ControlAllProps["Location"]);
        ControlProperties.Add(ControlAllProps["Size"]);
        ControlProperties.Add(ControlAllProps["Anchor"]);
        ControlProperties.Add(ControlAllProps["Dock"]);
        ControlProperties.Add(ControlAllProps["Text"]);
        ControlProperties.Add(ControlAllProps["ForeColor"]);
        ControlProperties.Add(ControlAllProps["BackColor"]);

        // Descriptors are read from ActionButton's own type, so inherited properties such as
        // Location come as ActionButton reports them.
        ActionButtonProperties.Add(ActionButtonAllProps["Location"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["PredefinedSize"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["TextImageRelation"]);
        ActionButtonProperties.Add(ActionButtonAllProps["Size"]);
        ActionButtonProperties.Add(ActionButtonAllProps["Anchor"]);
        ActionButtonProperties.Add(ActionButtonAllProps["Dock"]);
        ActionButtonProperties.Add(ActionButtonAllProps["Text"]);
        ActionButtonProperties.Add(ActionButtonAllProps["TextAlign"]);
        ActionButtonProperties.Add(ActionButtonAllProps["Font"]);
        ActionButtonProperties.Add(ActionButtonAllProps["ForeColor"]);
        ActionButtonProperties.Add(ActionButtonAllProps["BackColor"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["GroupBackColor"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["ToolTipText"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["ShortcutKey"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["DisplayShortcutKey"]);
        ActionButtonProperties.Add(ActionButtonAllProps["Image"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["ImageAlign"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["UserTagTable"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["ActionId"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["TabStop"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["Pressed"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["Shade"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["Blocked"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["UseBlocked"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["Margin"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["ImageResourceKey"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["CustomImageSize"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["RowSpan"]);
        ActionButtonProperties.Add(
          ActionButtonAllProps["ColumnSpan"]);

        TableLayoutPanelProperties.Add(
          TableLayoutPanelAllProps["Location"]);
        TableLayoutPanelProperties.Add(
          TableLayoutPanelAllProps["Size"]);
        TableLayoutPanelProperties.Add(
          TableLayoutPanelAllProps["Anchor"]);
        TableLayoutPanelProperties.Add(
          TableLayoutPanelAllProps["Dock"]);
        TableLayoutPanelProperties.Add(
          TableLayoutPanelAllProps["RowCount"]);
        TableLayoutPanelProperties.Add(
          TableLayoutPanelAllProps["ColumnCount"]);
        TableLayoutPanelProperties.Add(
          TableLayoutPanelAllProps["AutoSize"]);
        TableLayoutPanelProperties.Add(
          TableLayoutPanelAllProps["AutoSizeMode"]);
        TableLayoutPanelProperties.Add(
          TableLayoutPanelAllProps["GrowStyle"]);

        // Location is not in this list. A per-instance name descriptor is appended later, when
        // each panel is wrapped.
        ActionPadPanelProperties.Add(
          ActionPadPanelAllProps["Name"]);
        ActionPadPanelProperties.Add(
          ActionPadPanelAllProps["Size"]);
        ActionPadPanelProperties.Add(
          ActionPadPanelAllProps["AutoSize"]);
        ActionPadPanelProperties.Add(
          ActionPadPanelAllProps["AutoSizeMode"]);
        ActionPadPanelProperties.Add(
          ActionPadPanelAllProps["Anchor"]);
        ActionPadPanelProperties.Add(
          ActionPadPanelAllProps["Dock"]);
        ActionPadPanelProperties.Add(
          ActionPadPanelAllProps["SmartResize"]);
        ActionPadPanelProperties.Add(
          ActionPadPanelAllProps["ShadeGroups"]);
      }
    }

    #endregion

    #region Constructor and Destructor

    public PropertyGridForm() {
      // Required for Win Form Designer support.
      InitializeComponent();
      // No object is selected, so the grid starts empty.
      propertyGrid.PropertySort = PropertySort.Alphabetical;
    }

    /// <summary>
    /// Constructor of the form
    /// </summary>
    /// <param name="control">
    /// The component to display
    /// </param>
    public PropertyGridForm(IComponent control) {
      InitializeComponent();
      propertyGrid.PropertySort = PropertySort.Alphabetical;
      // The command area, which shows designer verbs, is turned on only for a TableLayoutPanel.
      propertyGrid.CommandsVisibleIfAvailable =
        (control is TableLayoutPanel);
      propertyGrid.SelectedObject = CreateObjectWrapper(control);
    }

    public PropertyGridForm(ICollection componentCollection) {
      InitializeComponent();
      propertyGrid.PropertySort = PropertySort.Alphabetical;
      // ShowCommandArea throws ArgumentNullException for a null collection. This happens before
      // the foreach in CreateObjectWrappers could fail on it.
      propertyGrid.CommandsVisibleIfAvailable =
        ShowCommandArea(componentCollection);
      List<CustomTypeDescriptor> objectList =
        CreateObjectWrappers(componentCollection);
      // Items that are not Controls are dropped, so the grid may get fewer objects than the
      // collection holds. An empty collection yields an empty array.
      propertyGrid.SelectedObjects = objectList.ToArray();
    }

    private List<CustomTypeDescriptor> CreateObjectWrappers(
      ICollection objectCollection) {

      List<CustomTypeDescriptor> returnList =
        new List<CustomTypeDescriptor>();
      foreach (object controlObj in objectCollection) {
        if (controlObj is Control) {
          returnList.Add(CreateObjectWrapper((Control)controlObj));
        }
      }
      return returnList;
    }

    /// <summary>
    /// Only the first item decides. [TableLayoutPanel, ActionButton] gives true, [ActionButton,
    /// TableLayoutPanel] gives false, and an empty collection gives false.
    /// </summary>
    private bool ShowCommandArea(ICollection componentCollection) {
      if (componentCollection == null) {
        throw new System.ArgumentNullException("componentCollection");
      }
      bool showCmdArea = false;
      if (componentCollection.Count > 0) {
        IEnumerator enumerator = componentCollection.GetEnumerator();
        // MoveNext must come before Current is read. The Count check above ensures it finds an
        // item.
        enumerator.Reset();
        enumerator.MoveNext();
        object current = enumerator.Current;
        showCmdArea = (current is TableLayoutPanel);
      }
      return showCmdArea;
    }

    /// <summary>
    /// Keeps the Control items in enumeration order and skips the rest.
    /// </summary>
    private List<Control> CreateControlList(
      ICollection objectCollection) {

      List<Control> returnList = new List<Control>();
      foreach (object obj in objectCollection) {
        if (obj is Control) {
          returnList.Add((Control)obj);
        }
      }
      return returnList;
    }

    /// <summary>
    /// The first matching branch wins, so a component that passes more than one test takes the
    /// earlier branch. Any other IComponent, Control or not, gets the generic Control list.
    /// </summary>
    private CustomTypeDescriptor CreateObjectWrapper(
      IComponent control) {

      CustomTypeDescriptor returnObj = null;
      if (control is ActionButton) {
        // The cast makes overload resolution pick the typed overload. Without it the call would
        // pick this IComponent method again and recurse.
        returnObj = CreateObjectWrapper((ActionButton)control);
      } else if (control is TableLayoutPanel) {
        returnObj = CreateObjectWrapper((TableLayoutPanel)control);
      } else if (control is ActionPadPanel) {
        returnObj = CreateObjectWrapper((ActionPadPanel)control);
      } else {
        returnObj = new CustomTypeDescriptor(control,
          Constants.ControlProperties);
      }
      return returnObj;
    }

    private CustomTypeDescriptor CreateObjectWrapper(
      ActionButton button) {

      // Buttons get the ActionButtonTypeDescriptor subtype rather than the plain wrapper, together
      // with the shared button list.
      return new ActionButtonTypeDescriptor(
        button, Constants.ActionButtonProperties);
    }

    private CustomTypeDescriptor CreateObjectWrapper(
      TableLayoutPanel panel) {

      return new CustomTypeDescriptor(
        panel, Constants.TableLayoutPanelProperties);
    }

    private CustomTypeDescriptor CreateObjectWrapper(
      ActionPadPanel panel) {

      ActionPadPanel localPanel = panel;
      // Bound to this panel instance, shown in the grid as "(Name)" under the default category.
      // This is why it cannot live in the shared Constants list.
      NamePropertyDescriptor nameProp =
        new NamePropertyDescriptor(localPanel, new System.Attribute[] {
          CategoryAttribute.Default,
          new DisplayNameAttribute("(Name)"),
          new DescriptionAttribute("descr for the name") });
      // Copies the shared list. Adding nameProp straight to Constants.ActionPadPanelProperties
      // would add one more name entry to it on every call.
      List<PropertyDescriptor> props =
        new List<PropertyDescriptor>(
          Constants.ActionPadPanelProperties);
      props.Add(nameProp);
      return new CustomTypeDescriptor(panel, props);
    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing) {
      // Owned components are released only on an explicit Dispose, not from the finalizer path.
      // base.Dispose always runs so the form's own handles are freed.
      if (disposing && (components != null)) {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #endregion Constructor and Destructor

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent() {
      System.ComponentModel.ComponentResourceManager resources =
        new System.ComponentModel.ComponentResourceManager(
          typeof(PropertyGridForm));
      this.propertyGrid = new System.Windows.Forms.PropertyGrid();
      this.SuspendLayout();
      //
      // propertyGrid
      //
      resources.ApplyResources(this.propertyGrid, "propertyGrid");
      this.propertyGrid.Name = "propertyGrid";
      //
      // this
      //
      resources.ApplyResources(this, "$this");
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
      this.Controls.Add(this.propertyGrid);
      this.FormBorderStyle =
      System.Windows.Forms.FormBorderStyle.SizableToolWindow;
      this.Name = "PropertyGridForm";
      this.ResumeLayout(false);
    }
    #endregion

  }
}
