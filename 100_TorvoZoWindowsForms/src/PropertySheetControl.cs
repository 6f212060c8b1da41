/*
 * Provides a user control that edits one or more storable objects through a single working object.
 * BindTo fills the bound list, refreshes the header and calls the overridable BindProperties.
 * Subclasses then register control-to-property and label-to-controls links and use
 * SetWorkingObjectValue to seed the working object with the values common to all bound objects.
 * With more than one bound object (mass edition), linked controls start disabled and a label click
 * toggles them; SaveBoundObjects copies each enabled control's property from the working object
 * onto every bound object and saves it. The Previous/Next header buttons record the clicked
 * direction, focus path, splitter positions and selected tabs in static fields so RestoreState can
 * reapply them.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Drawing;
using System.Collections;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Reflection;
using System.Reflection.Emit;
using System.Resources;
using System.Text;
using System.Windows.Forms;
using TorvoZo.Resources;
using Res=TorvoZo.Windows.Forms.Properties.Resources;

#endregion

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// This class provides a user control to display the properties of a storable object
	/// and let the user change its property in MassEdition mode.
	/// </summary>
	public class PropertySheetControl : UserControl
	{
		#region Instance Variables

		/// <summary>
		/// Objects being edited, in the order given to BindTo. Index 0 supplies the initial values
		/// that SetWorkingObjectValue compares the others against, and a count above one switches
		/// the control into mass edition.
		/// </summary>
		protected readonly ArrayList boundObjects = new ArrayList();

		/// <summary>
		/// Object the editing controls act on; its values are copied to every bound object in
		/// SaveBoundObjects. Assign it through WorkingObject so the SaveRequired subscription
		/// follows the instance.
		/// </summary>
		private IStorableObject workingObject;

		private System.Windows.Forms.ImageList imageList;
		private System.Windows.Forms.Button buttonBoundObjects;
		private System.Windows.Forms.Panel panelHeader;
		private System.Windows.Forms.Label labelHeader;
		protected System.Windows.Forms.Panel panelUserControl;
		private System.Windows.Forms.Button buttonNext;
		private System.Windows.Forms.Button buttonPrevious;
		private System.ComponentModel.IContainer components;

		private TypeDisplay _typeDisplay;

		#pragma warning disable 0612, 0618
		/// <summary>
		/// Kept in step with _typeDisplay by UpdateTypeDisplay and by the VisualObject setter.
		/// </summary>
		private IVisualObject _visualObject;
		#pragma warning restore 0612, 0618

		/// <summary>
		/// Starts true and changes only through SetMandatoryDataFilled, which raises
		/// MandatoryDataFilledChanged on real transitions.
		/// </summary>
		private bool mandatoryDataFilled = true;

		/// <summary>
		/// Maps each editing control to the property it edits. SaveBoundObjects writes only
		/// properties whose control is enabled, and UpdateControlsAppearance uses this map to find
		/// collection properties.
		/// </summary>
		private readonly Dictionary<Control, PropertyInfo> controlPropertyTable = new Dictionary<Control, PropertyInfo>();

		/// <summary>
		/// Maps each mass edition label to the controls it enables or disables when clicked; filled
		/// by SetLabelControls.
		/// </summary>
		private readonly Dictionary<MassEditionLabel, Control[]> labelControlsTable = new Dictionary<MassEditionLabel, Control[]>();

		/// <summary>
		/// Collection or StringDictionary properties whose saved content is appended to each bound
		/// object's existing entries instead of replacing them. A property is added when the
		/// collection dialog reports AppendToList and removed on the next click of its label.
		/// </summary>
		private readonly List<PropertyInfo> collectionBaseToAppend = new List<PropertyInfo>();

		#endregion

		#region Construction

		/// <summary>
		/// Delegates to the TypeDisplay constructor with a default-constructed TypeDisplay.
		/// </summary>
		public PropertySheetControl() : this(new TypeDisplay())
		{
		}

		[Obsolete("From V02.02.00: Use PropertySheetControl(TypeDisplay) instead.")]
		public PropertySheetControl(IVisualObject pVisualObject) : this()
		{
			// Runs after the chained constructor has set a default TypeDisplay, so the setter
			// builds a new display from the visual object's texts and images while keeping the
			// current Type.
			VisualObject = pVisualObject;
		}

		/// <summary>
		/// Created with the control and hidden in the constructor; buttonBoundObjects_Click
		/// recreates it if it has been disposed.
		/// </summary>
		private BoundObjectsForm formBoundObjects = new BoundObjectsForm();

		/// <summary>
		/// Both navigation images are loaded during field initialisation, before the constructor
		/// body runs InitializeNavigation, and are released in Dispose.
		/// </summary>
		private Image _imgPrevious = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.NavigateUp", new Size(24, 24));

		private Image _imgNext = ResourceAccessorNew.MyInstance.GetBitmap("TorvoZo.Resources.Actions.NavigateDown", new Size(24, 24));

		#endregion

		public PropertySheetControl(TypeDisplay pTypeDisplay)
		{
			// Order matters: InitializeComponent creates the buttons and the header label, which
			// InitializeNavigation and the TypeDisplay setter (through UpdateHeader) then use.
			InitializeComponent();
			InitializeNavigation();
			TypeDisplay = pTypeDisplay;
			formBoundObjects.Hide();
		}

		/// <summary>
		/// Gets the reference of the bound object.
		/// </summary>
		/// <value> The workingObject.</value>
		protected IStorableObject WorkingObject
		{
			get
			{
				return workingObject;
			}
			set
			{
				// Detaches from the previous object first, so a replaced working object no longer
				// raises this control's SaveRequired.
				if (WorkingObject != null)
				{
					WorkingObject.SaveRequired -= WorkingObject_SaveRequired;
				}
				workingObject = value;
				if (WorkingObject != null)
				{
					WorkingObject.SaveRequired += WorkingObject_SaveRequired;
				}
			}
		}

		[Browsable(false)]
		[DefaultValue(true)]
		public bool MandatoryDataFilled
		{
			get
			{
				return mandatoryDataFilled;
			}
		}

		[Browsable(false)]
		public virtual TypeDisplay TypeDisplay
		{
			get
			{
				return _typeDisplay;
			}
			set
			{
				// Passing true also replaces the visual object. The VisualObject setter passes
				// false so the visual object it has just assigned is not overwritten.
				UpdateTypeDisplay(value, true);
			}
		}

		/// <summary>
		/// Stores the display, refreshes the header text and raises TypeDisplayChanged. When
		/// withVisualObjectUpdate is true, it also wraps the new display in a
		/// VisualObjectForPropertySheetControl and raises VisualObjectChanged.
		/// </summary>
		private void UpdateTypeDisplay(TypeDisplay typeDisplay, Boolean withVisualObjectUpdate)
		{
			_typeDisplay = typeDisplay;
			UpdateHeader();
			if (TypeDisplayChanged != null)
			{
				TypeDisplayChanged(this, EventArgs.Empty);
			}

			//Note: perform visual object update only if enables.
			//This parameter is used more or less as flag, which emulates a weak link between 
			//visual object and type display properties.
			if (withVisualObjectUpdate)
			{
				#pragma warning disable 0612, 0618, 0219
				_visualObject = new VisualObjectForPropertySheetControl(this.TypeDisplay);
				if (VisualObjectChanged != null)
				{
					VisualObjectChanged(this, EventArgs.Empty);
				}
				#pragma warning restore 0612, 0618, 0219
			}
		}

		#pragma warning disable 0612, 0618
		[Obsolete("From V02.02.00: Use PropertySheetControl.TypeDisplay instead.")]
		[Browsable(false)]
		public virtual IVisualObject VisualObject
		{
			get
			{
				return _visualObject;
			}
			set
			{
				_visualObject = value;
				if (_visualObject != null)
				{
					// Keeps the Type of the current display and takes the texts, icon, image and
					// glossary text from the visual object.
					UpdateTypeDisplay(
						new TypeDisplay(
							TypeDisplay.Type,
							_visualObject.TypeSingularText,
							_visualObject.TypePluralText,
							_visualObject.TypeIcon,
							_visualObject.TypeImage,
							_visualObject.TypeGlossaryDefiniton),
						false);
				}
				else
				{
					// A null visual object resets the display to a default-constructed
					// TypeDisplay.
					UpdateTypeDisplay(new TypeDisplay(), false);
				}
			}
		}
		#pragma warning restore 0612, 0618

		/// <summary>
		/// This and the following virtual properties return fixed defaults here; subclasses may
		/// override them.
		/// </summary>
		[DefaultValue(false)]
		[Browsable(false)]
		public virtual bool ShowAsModalDialog
		{
			get
			{
				return false;
			}
		}

		[DefaultValue(null)]
		[Browsable(false)]
		public virtual string HelpFilePath
		{
			get
			{
				return null;
			}
		}

		[DefaultValue(null)]
		[Browsable(false)]
		public virtual List<OneToOneRelationStruct> AdditionalReports
		{
			get
			{
				return null;
			}
		}

		[DefaultValue(false)]
		[Browsable(false)]
		public virtual bool IsReadOnly
		{
			get
			{
				return false;
			}
		}

		[DefaultValue(false)]
		[Browsable(false)]
		public virtual bool AllowReportSheet
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// Raised when the object bound to the control has been modified.
		/// </summary>
		public event EventHandler SaveRequired;

		/// <summary>
		/// Raised when the object bound to the control is no longer marked as modified.
		/// </summary>
		public event EventHandler SaveNoLongerRequired;

        /// <summary>
		/// Raised when the mandatory data has been fully completed by the control.
		/// </summary>
		public event EventHandler MandatoryDataFilledChanged;

		#pragma warning disable 0612, 0618
		/// <summary>
		/// Raised when the type display is modified (through replacement of VisualObject).
		/// </summary>
		[Obsolete("From V02.02.00: Use TypeDisplayChanged instead.")]
		public event EventHandler VisualObjectChanged;
		#pragma warning restore 0612, 0618
		
		/// <summary>
		/// Raised when the type display is modified (through replacement of TypeDisplay).
		/// </summary>
		public event EventHandler TypeDisplayChanged;

		#region Dispose
		/// <summary>
		/// Releases the navigation images, the bound-objects popup and the designer components. It
		/// also unhooks the EnabledChanged, LinkClicked and SaveRequired handlers this control
		/// attached to linked controls, labels and the working object.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (_imgNext != null)
				{
					_imgNext.Dispose();
					_imgNext = null;
				}
				if (_imgPrevious != null)
				{
					_imgPrevious.Dispose();
					_imgPrevious = null;
				}
				foreach (MassEditionLabel label in labelControlsTable.Keys)
				{
					foreach (Control linkedControl in labelControlsTable[label])
					{
						linkedControl.EnabledChanged -= Control_EnabledChanged;
					}
				}
				if (WorkingObject != null)
				{
					WorkingObject.SaveRequired -= WorkingObject_SaveRequired;
				}
				foreach (MassEditionLabel label in labelControlsTable.Keys)
				{
					label.LinkClicked -= MassEditionLabel_LinkClicked;
				}
				if (formBoundObjects != null)
				{
					formBoundObjects.Dispose();
					formBoundObjects = null;
				}
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		#endregion

		#region Component Designer generated code
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PropertySheetControl));
			this.imageList = new System.Windows.Forms.ImageList(this.components);
			this.buttonBoundObjects = new System.Windows.Forms.Button();
			this.panelHeader = new System.Windows.Forms.Panel();
			this.buttonNext = new System.Windows.Forms.Button();
			this.buttonPrevious = new System.Windows.Forms.Button();
			this.labelHeader = new System.Windows.Forms.Label();
			this.panelUserControl = new System.Windows.Forms.Panel();
			this.panelHeader.SuspendLayout();
			this.SuspendLayout();
			// 
			// imageList
			// 
			this.imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList.ImageStream")));
			this.imageList.TransparentColor = System.Drawing.Color.Transparent;
			this.imageList.Images.SetKeyName(0, "");
			this.imageList.Images.SetKeyName(1, "");
			// 
			// buttonBoundObjects
			// 
			resources.ApplyResources(this.buttonBoundObjects, "buttonBoundObjects");
			this.buttonBoundObjects.Name = "buttonBoundObjects";
			this.buttonBoundObjects.Click += new System.EventHandler(this.buttonBoundObjects_Click);
			// 
			// panelHeader
			// 
			this.panelHeader.BackColor = System.Drawing.Color.White;
			this.panelHeader.Controls.Add(this.buttonNext);
			this.panelHeader.Controls.Add(this.buttonPrevious);
			this.panelHeader.Controls.Add(this.buttonBoundObjects);
			this.panelHeader.Controls.Add(this.labelHeader);
			resources.ApplyResources(this.panelHeader, "panelHeader");
			this.panelHeader.Name = "panelHeader";
			this.panelHeader.Paint += new System.Windows.Forms.PaintEventHandler(this.panelHeader_Paint);
			// 
			// buttonNext
			// 
			resources.ApplyResources(this.buttonNext, "buttonNext");
			this.buttonNext.Name = "buttonNext";
			this.buttonNext.UseVisualStyleBackColor = false;
			this.buttonNext.Click += new System.EventHandler(this.NavigationButtonClick);
			this.buttonNext.MouseEnter += new System.EventHandler(this.NavigationalButtonMouseEnter);
			// 
			// buttonPrevious
			// 
			resources.ApplyResources(this.buttonPrevious, "buttonPrevious");
			this.buttonPrevious.Name = "buttonPrevious";
			this.buttonPrevious.UseVisualStyleBackColor = false;
			this.buttonPrevious.Click += new System.EventHandler(this.NavigationButtonClick);
			this.buttonPrevious.MouseEnter += new System.EventHandler(this.NavigationalButtonMouseEnter);
			// 
			// labelHeader
			// 
			resources.ApplyResources(this.labelHeader, "labelHeader");
			this.labelHeader.Name = "labelHeader";
			// 
			// panelUserControl
			// 
			resources.ApplyResources(this.panelUserControl, "panelUserControl");
			this.panelUserControl.Name = "panelUserControl";
			// 
			// PropertySheetControl
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.Controls.Add(this.panelUserControl);
			this.Controls.Add(this.panelHeader);
			this.Name = "PropertySheetControl";
			this.panelHeader.ResumeLayout(false);
			this.panelHeader.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

		#region Private Methods

		/// <summary>
		/// Changes MandatoryDataFilled and fires MandatoryDataFilledChanged event.
		/// </summary>
		/// <param name="pMandatoryDataFilled"> New value</param>
		protected void SetMandatoryDataFilled(bool pMandatoryDataFilled)
		{
			// Raises MandatoryDataFilledChanged only on a real change; passing the current value
			// does nothing.
			if (
				(MandatoryDataFilled == false) &&
				(pMandatoryDataFilled == true))
			{
				mandatoryDataFilled = true;

				OnMandatoryDataFilledChanged(EventArgs.Empty);
			}
			else if (
				(MandatoryDataFilled == true) &&
				(pMandatoryDataFilled == false))
			{
				mandatoryDataFilled = false;

				OnMandatoryDataFilledChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Binds the user control with a single object in order to edit it.
		/// </summary>
		/// <param name="selectedObject"> The storable object that will be edited.</param>
		public void BindTo(IStorableObject selectedObject)
		{
			// A null argument becomes a one-element array holding null, which the overload counts
			// as one bound object.
			BindTo (new IStorableObject[] {selectedObject});
		}

		/// <summary>
		/// Binds the user control with one or several objects in order to edit them.
		/// </summary>
		/// <param name="selectedObjects">
		/// The array of storable objects that will be edited.
		/// </param>
		public void BindTo (IStorableObject[] selectedObjects)
		{
			// Clears the previous selection and data bindings first, so a null or empty array
			// leaves the control unbound with the header unchanged.
			boundObjects.Clear();
			ControlsHelper.ClearDataBindings(this);
			if (
				(selectedObjects != null) &&
				(selectedObjects.Length > 0))
			{
				boundObjects.AddRange (selectedObjects);
				UpdateHeader();
				BindProperties();
			}
			// Runs even when nothing is bound. With zero or one object, the linked controls are
			// enabled; with two or more, they are disabled until their label is clicked.
			UpdateControlsAppearance (boundObjects.Count > 1);
		}

		/// <summary>
		/// Empty here; overrides run after boundObjects and the header have been set.
		/// </summary>
		protected virtual void BindProperties()
		{
		}

		/// <summary>
		/// Decides whether a collection property gets the append-or-replace dialog on a label
		/// click; the default accepts any CollectionBase property.
		/// </summary>
		protected virtual bool IsCollectionAddOrReplaceSupported(PropertyInfo info)
		{
			if (typeof(CollectionBase).IsAssignableFrom(info.PropertyType))
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Loads one property of the working object from the bound objects. A scalar property gets
		/// the common value if all objects agree, otherwise defaultValue. A CollectionBase property
		/// gets the intersection of all bound collections. WorkingObject must be set whenever
		/// objects are bound.
		/// </summary>
		protected void SetWorkingObjectValue(PropertyInfo property, Object defaultValue)
		{
			if (boundObjects.Count > 0)
			{
				// Both checks look the property up by name on each runtime type, so bound objects
				// of different types are accepted as long as each declares a property with that
				// name.
				if (WorkingObject.GetType().GetProperty(property.Name) == null)
				{					
					throw new ApplicationException("The type of the working object does not define the specified property.");
				}
				foreach (Type type in Type.GetTypeArray(boundObjects.ToArray()))
				{
					if (type.GetProperty(property.Name) == null)
					{
						throw new ApplicationException("At least one type does not define the specified property in the bound objects list.");
					}
				}
				if (typeof(CollectionBase).IsAssignableFrom(property.PropertyType))
				{
					if (WorkingObject != null)
					{
						// Unsubscribed while the collection is rebuilt, so any SaveRequired the
						// working object raises during the clear and adds is not forwarded.
						WorkingObject.SaveRequired -= WorkingObject_SaveRequired;
					}
					// Reuses the working object's own collection instance and first fills it with
					// the first bound object's items.
					CollectionBase list = (CollectionBase)property.GetValue(workingObject, null);
					list.Clear();
					foreach (Object o in (CollectionBase)property.GetValue(boundObjects[0], null))
					{
						((IList)list).Add(o);
					}
					if (list is ObjectCollectionWithFavourite &&
						typeof(ObjectCollectionWithFavourite).IsAssignableFrom(property.PropertyType))
					{
						(list as ObjectCollectionWithFavourite).FavouriteObject = (property.GetValue(boundObjects[0], null) as ObjectCollectionWithFavourite).FavouriteObject;
					}
					// Intersects with each further bound object and stops early once nothing is
					// left to keep. Example: {a,b,c}, then {b,c}, then {c,d} removes a and then b,
					// leaving {c}.
					for (int i = 1;
						 i < boundObjects.Count && (list.Count > 0 || (list is ObjectCollectionWithFavourite && (list as ObjectCollectionWithFavourite).FavouriteObject != null));
						 i++)
					{
						// Removals are collected first because the collection cannot be changed
						// while it is being enumerated.
						ArrayList toRemove = new ArrayList();
						foreach (Object o in list)
						{
							if (!(property.GetValue(boundObjects[i], null) as IList).Contains(o))
							{
								toRemove.Add(o);
							}
						}
						foreach (Object o in toRemove)
						{
							((IList)list).Remove(o);
						}
						if (typeof(ObjectCollectionWithFavourite).IsAssignableFrom(property.PropertyType) &&
							list is ObjectCollectionWithFavourite)
						{
							// The favourite survives only if every bound object has the same one;
							// a bound object with no favourite, or a different one, clears it.
							if ((property.GetValue(boundObjects[i], null) as ObjectCollectionWithFavourite).FavouriteObject == null &&
								(list as ObjectCollectionWithFavourite).FavouriteObject != null ||
								((property.GetValue(boundObjects[i], null) as ObjectCollectionWithFavourite).FavouriteObject != null &&
								!((property.GetValue(boundObjects[i], null) as ObjectCollectionWithFavourite).FavouriteObject.Equals((list as ObjectCollectionWithFavourite).FavouriteObject))))
							{
								(list as ObjectCollectionWithFavourite).FavouriteObject = null;
							}
						}
					}
					if (WorkingObject != null)
					{
						WorkingObject.SaveRequired += WorkingObject_SaveRequired;
					}
				}
				else
				{
					// Starts from the first object's value and falls back to defaultValue at the
					// first object whose value differs by null-ness or Equals. Example: values 5,
					// 5, 7 give defaultValue; 5, 5, 5 give 5.
					property.SetValue(workingObject, property.GetValue(boundObjects[0], null), null);
					for (int i = 1; i < boundObjects.Count; i++)
					{
						if ((property.GetValue(boundObjects[i], null) == null && property.GetValue(workingObject, null) != null) ||
							(property.GetValue(boundObjects[i], null) != null && property.GetValue(workingObject, null) == null) ||
							(property.GetValue(boundObjects[i], null) != null && !(property.GetValue(boundObjects[i], null).Equals(property.GetValue(workingObject, null)))))
						{
							property.SetValue(workingObject, defaultValue, null);
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Records which property a control edits, replacing any earlier entry; a null property
		/// only removes the control.
		/// </summary>
		protected void SetControlProperty(Control control, PropertyInfo property)
		{
			if (controlPropertyTable.ContainsKey(control))
			{
				controlPropertyTable.Remove(control);
			}
			if (property != null)
			{
				controlPropertyTable.Add(control, property);
			}
		}

		/// <summary>
		/// Links a label to its controls, replacing any earlier link. The handler is removed before
		/// being added so it is attached at most once, and null controls leave the label unlinked.
		/// </summary>
		protected void SetLabelControls(MassEditionLabel label, Control[] controls)
		{
			if (labelControlsTable.ContainsKey(label))
			{
				labelControlsTable.Remove(label);
			}
			label.LinkClicked -= MassEditionLabel_LinkClicked;
			if (controls != null)
			{
				labelControlsTable.Add(label, controls);
				label.LinkClicked += MassEditionLabel_LinkClicked;
			}
		}

		/// <summary>
		/// Overload of SetLabelControls to make it easy to link several controls with a label.
		/// </summary>
		protected void SetLabelControls(MassEditionLabel label, Control control)
		{
			SetLabelControls(label, control == null ? null : new Control[] { control });
		}

		/// <summary>
		/// Switches each enabled label's controls between single and mass edition. In mass edition,
		/// each enabled collection control first has its working-object collection reduced to the
		/// intersection of the bound collections. All linked controls are then disabled, so nothing
		/// is saved until the user unlocks them through the label.
		/// </summary>
		protected void UpdateControlsAppearance(bool massEdition)
		{
			foreach (MassEditionLabel label in labelControlsTable.Keys)
			{
				if (label.Enabled)
				{
					foreach (Control linkedControl in labelControlsTable[label])
					{
						if (massEdition && linkedControl.Enabled && controlPropertyTable.ContainsKey(linkedControl) && controlPropertyTable[linkedControl] != null && typeof(CollectionBase).IsAssignableFrom(controlPropertyTable[linkedControl].PropertyType))
						{
							SetWorkingObjectValue(controlPropertyTable[linkedControl], null);
						}
						linkedControl.Enabled = !massEdition;
						// Removing the handler before adding it keeps exactly one EnabledChanged
						// subscription across repeated calls.
						linkedControl.EnabledChanged -= Control_EnabledChanged;
						linkedControl.EnabledChanged += Control_EnabledChanged;
					}
					label.ResetAppareance();
					label.MassEditionAppearance = massEdition;
					// Drops the '+' prefix that MassEditionLabel_LinkClicked adds to show append
					// mode.
					if (label.Text.StartsWith("+"))
					{
						label.Text = label.Text.Remove(0, 1);
					}
				}
			}
			buttonBoundObjects.Visible = massEdition;
			// Navigation buttons appear only when editing a single object and when
			// AllowItemNavigation is set.
			buttonPrevious.Visible = AllowItemNavigation && !massEdition;
			buttonNext.Visible = AllowItemNavigation && !massEdition;
		}

		/// <summary>
		/// Saves all the objects bound to the user control.
		/// </summary>
		public virtual void SaveBoundObjects()
		{
			if (boundObjects.Count > 0)
			{
				List<PropertyInfo> enabledPropertiesInfo = new List<PropertyInfo>();

				// Only enabled controls' properties are written, which is how mass edition limits
				// saving to the fields the user unlocked.
				foreach (Control control in controlPropertyTable.Keys)
				{
					if (control.Enabled)
					{
						if (controlPropertyTable[control] == null)
						{
							throw new ApplicationException("The property info for a control is null. Control: " + control.Name);
						}
						enabledPropertiesInfo.Add(controlPropertyTable[control]);
					}
				}
				if (enabledPropertiesInfo.Count > 0)
				{
					foreach (IStorableObject selectedObject in boundObjects)
					{
						foreach (PropertyInfo property in enabledPropertiesInfo)
						{							
							if (selectedObject.GetType().GetProperty(property.Name) == null)
							{
								throw new ApplicationException("Saving bound objects is impossible because at least one bound object does not defined the property to update.");
							}
							if (WorkingObject.GetType().GetProperty(property.Name) == null)
							{
								throw new ApplicationException("Saving bound objects is impossible because the working object does not defined the property to update.");
							}
							// Collections are copied item by item into each bound object's own
							// collection. The target is replaced unless the property is in
							// collectionBaseToAppend, in which case the items are appended.
							// Example: working {x} and bound {a} give {x} on replace and {a,x} on
							// append.
							if (typeof(CollectionBase).IsAssignableFrom(property.PropertyType))
							{
								CollectionBase listToAdd = (CollectionBase)property.GetValue(workingObject, null);
								Object[] extra = new Object[listToAdd.Count];
								((ICollection)listToAdd).CopyTo(extra, 0);
								if (!collectionBaseToAppend.Contains(property))
								{
									(property.GetValue(selectedObject, null) as CollectionBase).Clear();
								}
								foreach (Object o in extra)
								{
									(property.GetValue(selectedObject, null) as IList).Add(o);
								}
								// The favourite is copied too, so it becomes null on every bound
								// object when their favourites differed.
								if (typeof(ObjectCollectionWithFavourite).IsAssignableFrom(property.PropertyType))
								{
									(property.GetValue(selectedObject, null) as ObjectCollectionWithFavourite).FavouriteObject = (property.GetValue(workingObject, null) as ObjectCollectionWithFavourite).FavouriteObject;
								}
							}
							else if (typeof(StringDictionary).IsAssignableFrom(property.PropertyType))
							{
								StringDictionary workingData = (StringDictionary)property.GetValue(workingObject, null);
								if (!collectionBaseToAppend.Contains(property))
								{
									(property.GetValue(selectedObject, null) as StringDictionary).Clear();
								}

								// If the bound object's type has a public AddUserTagTableEntry
								// method, each key/value pair goes through it; otherwise the pairs
								// are added straight to the dictionary.
								MethodInfo updateDataTableMethod = selectedObject.GetType().GetMethod("AddUserTagTableEntry", BindingFlags.Instance | BindingFlags.Public);
								foreach (String key in workingData.Keys)
								{
									if (updateDataTableMethod != null)
									{
										updateDataTableMethod.Invoke(selectedObject, new Object[] { key, workingData[key] });
									}
									else
									{
										(property.GetValue(selectedObject, null) as StringDictionary).Add(key, workingData[key]);
									}
								}
							}
							else
							{
								property.SetValue (selectedObject, property.GetValue(workingObject, null), null);
							}
						}
						// Each bound object is saved right after its own properties are written,
						// so an exception on a later object leaves the earlier ones already saved.
						selectedObject.Save();
					}
				}

				// Disables the linked controls again in mass edition, so each further save
				// requires the user to unlock fields again.
				UpdateControlsAppearance (boundObjects.Count > 1);
				UpdateHeader();
			}
		}

		protected void UpdateHeader()
		{
			// Uses the plural header for more than one bound object and the singular otherwise,
			// including when nothing is bound.
			if (boundObjects.Count > 1)
			{
				this.labelHeader.Text = this.TypeDisplay.PluralText;
			}
			else
			{
				this.labelHeader.Text = this.TypeDisplay.SingularText;
			}
		}

		/// <summary>
		/// Empty here, like the two report methods below, which return null; subclasses may
		/// override them.
		/// </summary>
		public virtual void SetFocusOnFirstProperty()
		{
		}

		public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument GetReportSheet()
		{
			return null;
		}

		public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument GetAdditionalReport(OneToOneRelationStruct additionalReport)
		{
			return null;
		}
		#endregion

		#region Events

		/// <summary>
		/// Raises the SaveNoLongerRequired event.
		/// </summary>
		/// <param name="e">An EventArgs that contains the event data.</param>
		protected virtual void OnSaveNoLongerRequired(EventArgs e)
		{
			if (SaveNoLongerRequired != null)
			{
				SaveNoLongerRequired(this, e);
			}
		}
		
		protected virtual void OnMandatoryDataFilledChanged(EventArgs e)
		{
			if (MandatoryDataFilledChanged != null)
			{
				MandatoryDataFilledChanged(this, e);
			}
		}

		#endregion

		/// <summary>
		/// Raises SaveNoLongerRequired once every control linked to any label is disabled, for
		/// example after the user toggles the last unlocked field off. The break leaves only the
		/// inner loop, which does not change the result.
		/// </summary>
		private void Control_EnabledChanged(object sender, EventArgs e)
		{
			bool hasEnabledControl = false;
			foreach (Control[] controls in labelControlsTable.Values)
			{
				foreach (Control control in controls)
				{
					if (control.Enabled)
					{
						hasEnabledControl = true;
						break;
					}
				}
			}
			if (!hasEnabledControl)
			{
				OnSaveNoLongerRequired(e);
			}
		}

		/// <summary>
		/// Toggles the clicked label's controls. For collection properties accepted by
		/// IsCollectionAddOrReplaceSupported, it shows a modal dialog and records append mode in
		/// collectionBaseToAppend, marked by a '+' label prefix.
		/// </summary>
		private void MassEditionLabel_LinkClicked(object sender, EventArgs e)
		{
			if (sender is MassEditionLabel)
			{
				Cursor oldCursor = this.Cursor;
				this.Cursor = Cursors.WaitCursor;
				MassEditionLabel label = (MassEditionLabel)sender;
				StringBuilder displayFields = new StringBuilder();
				bool collectionFound = false;
				List<PropertyInfo> propertiesToEdit = new List<PropertyInfo>();
				foreach (Control control in labelControlsTable[label])
				{
					control.Enabled = !control.Enabled;
					// Raised once per control that becomes enabled, so enabling a label with three
					// controls raises it three times.
					if (control.Enabled && SaveRequired != null)
					{
						SaveRequired(this, EventArgs.Empty);
					}
					PropertyInfo propertyInfo = controlPropertyTable.ContainsKey(control) ? controlPropertyTable[control] : null;
					if (propertyInfo != null && typeof(CollectionBase).IsAssignableFrom(propertyInfo.PropertyType))
					{
						// Each click resets the property to replace mode; append mode is set again
						// only if the dialog below returns AppendToList.
						if (collectionBaseToAppend.Contains(propertyInfo))
						{
							collectionBaseToAppend.Remove(propertyInfo);
						}
						if (IsCollectionAddOrReplaceSupported(propertyInfo))
						{
							if (displayFields.Length > 0)
							{
								displayFields.Append(", ");
							}
							displayFields.Append(propertyInfo.Name);
							propertiesToEdit.Add(propertyInfo);
							collectionFound = true;
						}
					}
				}
				if (label.Text.StartsWith("+"))
				{
					label.Text = label.Text.Remove(0, 1);
				}
				// The focus change and the dialog happen only when the click enabled the controls,
				// judged by the first linked control.
				if (labelControlsTable[label] != null &&
					labelControlsTable[label].Length > 0 &&
					labelControlsTable[label][0].Enabled)
				{
					labelControlsTable[label][0].Focus();

					if (collectionFound)
					{
						MassEdition4CollectionForm massEditionCollectionForm = new MassEdition4CollectionForm ();
						try
						{
							massEditionCollectionForm.Text = Localization.GetText(Res.ControlPropertySheet_MassiveModification, "PropertySheetControl_MassiveModification") + " - " + displayFields.ToString ();
							Form parentForm = this.FindForm();
							if (parentForm != null)
							{
								massEditionCollectionForm.Owner = parentForm;
								massEditionCollectionForm.Icon = parentForm.Icon;
							}
							massEditionCollectionForm.CreateControl ();

							// Restore cursor
							this.Cursor = Cursors.Default;
							// Pop up modal dialog box
							massEditionCollectionForm.ShowDialog (parentForm);
							//Restore wait cursor
							this.Cursor = Cursors.WaitCursor;

							/* Handle UI updates
							 * Process events pending in UI thread so that program responds during layouting
							 */
							Application.DoEvents ();

							if (massEditionCollectionForm.AppendToList)
							{
								collectionBaseToAppend.AddRange(propertiesToEdit);
								// The '+' prefix marks append mode; UpdateControlsAppearance and
								// the next click remove it.
								label.Text = "+" + label.Text;
							}
							massEditionCollectionForm.Hide();
							massEditionCollectionForm.Dispose();
						}
						finally
						{
							if (massEditionCollectionForm != null)
							{
								(massEditionCollectionForm as IDisposable).Dispose();
							}
						}
					}
				}
				// Restores the cursor that was in place before the click.
				this.Cursor = oldCursor;
			}
		}

		/// <summary>
		/// Draws a one-pixel black border; using Width - 1 and Height - 1 keeps the lines inside
		/// the client area.
		/// </summary>
		protected override void OnPaint (PaintEventArgs e)
		{
			base.OnPaint (e);
			if (e != null && e.Graphics != null)
			{
				Graphics graphics = e.Graphics;
				Pen pen = Pens.Black;
				Point[] inputDataRect = new Point[] {
						 new Point (0, 0),
						 new Point (0, this.Height - 1),
						 new Point (this.Width - 1, this.Height - 1),
						 new Point (this.Width - 1, 0),
						 new Point (0, 0)};
				graphics.DrawLines (pen, inputDataRect);
			}
		}
		
		protected override void OnLayout(LayoutEventArgs e)
		{
			base.OnLayout(e);

			// Margin of 8 pixels scaled by the horizontal scaling factor; for example, a factor of
			// 1.25 gives 10.
			int iMargin = (int)Math.Round(8F*UniversalResourceAccessor.ScalingFactor.Width);
			// The header is at least 34 pixels or twice the label height; a 20-pixel label gives
			// 40. The label is then centred with a one-pixel downward offset.
			this.panelHeader.Height = Math.Max (34, 2 * this.labelHeader.Height);
			this.labelHeader.Left = iMargin;
			this.labelHeader.Top = (this.panelHeader.Height - this.labelHeader.Height) / 2 + 1;
		
			// The bound-objects button is a square half the header height, right-aligned inside
			// the margin.
			this.buttonBoundObjects.Height = this.panelHeader.Height / 2;
			this.buttonBoundObjects.Width = this.buttonBoundObjects.Height;
			this.buttonBoundObjects.Top = (this.panelHeader.Height - this.buttonBoundObjects.Height) / 2 + 1;
			this.buttonBoundObjects.Left = this.panelHeader.Width - iMargin - this.buttonBoundObjects.Width;


			// The navigation buttons are squares two pixels shorter than the header, placed side
			// by side against the right edge with Next outermost.
			int buttonSize = this.panelHeader.Height - 2;
			this.buttonPrevious.Size = new Size(buttonSize, buttonSize);
			this.buttonNext.Size = buttonPrevious.Size;
			this.buttonNext.Left = panelHeader.Width - this.buttonNext.Width - 1;
			this.buttonPrevious.Left = buttonNext.Left - this.buttonPrevious.Width;
			this.buttonNext.Top = 1;
			this.buttonPrevious.Top = buttonNext.Top;
		}

		protected override void OnParentChanged (EventArgs e)
		{
			base.OnParentChanged (e);
			// When hosted in a PropertySheetForm, the form's client area is sized to this
			// control's default size.
			if (this.Parent is PropertySheetForm)
			{
				this.Parent.ClientSize = this.DefaultSize;
			}
		}
		
		/// <summary>
		/// Places the popup just below the button with its right edge aligned to the button's right
		/// edge, and fills it with the current bound objects.
		/// </summary>
		private void buttonBoundObjects_Click(object sender, EventArgs e)
		{
			if (formBoundObjects == null || formBoundObjects.IsDisposed)
			{
				formBoundObjects = new BoundObjectsForm();
			}
			Point dialogLocation;
			Point buttonLocation = this.PointToScreen(this.buttonBoundObjects.Location);
			dialogLocation = new Point(buttonLocation.X,
									   this.PointToScreen(this.buttonBoundObjects.Location).Y + this.buttonBoundObjects.Height);

			dialogLocation.X = dialogLocation.X - this.formBoundObjects.Width + this.buttonBoundObjects.Width;
			formBoundObjects.FillValues(boundObjects.ToArray());
			formBoundObjects.Location = dialogLocation;
			formBoundObjects.PopupOwner = ParentForm;
			formBoundObjects.Show();
		}

		/// <summary>
		/// Forwards the working object's SaveRequired as this control's own event.
		/// </summary>
		private void WorkingObject_SaveRequired(object sender, EventArgs e)
		{
			if (SaveRequired != null)
			{
				SaveRequired(this, EventArgs.Empty);
			}
		}

		private void panelHeader_Paint(object sender, PaintEventArgs e)
		{
			e.Graphics.DrawLine (Pens.Black, 0, 0, panelHeader.Width, 0);
			e.Graphics.DrawLine (Pens.Black, 0, panelHeader.Height - 1, panelHeader.Width, panelHeader.Height - 1);
		}

		#region Navigation

		//Navigation constants
		public enum RequestedItemType
		{
			None = 0, Previous = 1, Next = 2
		}

		/// <summary>
		/// Static, so shared by all instances; holds the last navigation direction clicked, set
		/// just before ItemNavigation is raised.
		/// </summary>
		public static RequestedItemType RequestedItem = RequestedItemType.None;

		private void InitializeNavigation()
		{
			buttonPrevious.Image = _imgPrevious;
			buttonPrevious.Tag = RequestedItemType.Previous;
			buttonNext.Image = _imgNext;
			buttonNext.Tag = RequestedItemType.Next;
		}

		private bool _allowItemNavigation;

        [DefaultValue(false)]
		public virtual bool AllowItemNavigation
		{
			get
			{
				return _allowItemNavigation;
			}
			set
			{
				// Reapplies UpdateControlsAppearance, which in mass edition also disables the
				// linked controls again and re-intersects the collection values.
				_allowItemNavigation = value;
				UpdateControlsAppearance(boundObjects.Count > 1);
			}
		}

		public virtual bool NextEnabled
		{
			get { return this.buttonNext.Enabled; }
			set { buttonNext.Enabled = value; }
		}

		public virtual bool PreviousEnabled
		{
			get { return this.buttonPrevious.Enabled; }
			set { buttonPrevious.Enabled = value; }
		}

		/// <summary>
		/// Saves the focus and layout state first, which also disables both navigation buttons. It
		/// then publishes the direction from the button's Tag and raises ItemNavigation with the
		/// button as sender.
		/// </summary>
		private void NavigationButtonClick(object sender, EventArgs e)
		{
			SaveState();

			if (sender is Control)
			{
				Control button = (Control)sender;
				if (button.Tag is RequestedItemType)
				{
					RequestedItem = (RequestedItemType)button.Tag;

					if (ItemNavigation != null)
					{
						ItemNavigation(sender, EventArgs.Empty);
					}
				}
			}
		}

		public event EventHandler ItemNavigation;

		private Control _activeControl;

		/// <summary>
		/// Captures the focused control on mouse enter, before clicking the button can move focus
		/// to it.
		/// </summary>
		private void NavigationalButtonMouseEnter(object sender, EventArgs e)
		{
			_activeControl = FindFocusRecursively(this.ParentForm.ActiveControl);
		}

		/// <summary>
		/// Descends through children that contain focus and returns the deepest one. Returns the
		/// control itself when no child has focus, and null for null.
		/// </summary>
		private Control FindFocusRecursively(Control control)
		{
			if (control != null)
			{
				foreach (Control child in control.Controls)
				{
					if (child.ContainsFocus)
					{
						return child.HasChildren ? FindFocusRecursively(child) : child;
					}
				}
			}
			return control;
		}

		/// <summary>
		/// Static like the other saved state, so state saved by one instance can be restored by
		/// another.
		/// </summary>
		private static bool _restoreState;

		public bool RestoreStateNeeded
		{
			get { return _restoreState; }
		}

		/// <summary>
		/// Disables both navigation buttons, so further clicks are ignored until NextEnabled or
		/// PreviousEnabled is set again. It then records the parent form's focus path and its
		/// splitter and tab states in the static fields.
		/// </summary>
		private void SaveState()
		{
			buttonNext.Enabled = buttonPrevious.Enabled = false;

			Form parentForm = this.ParentForm;
			if (parentForm != null)
			{
				_restoreState = true;

				SaveFocus(parentForm);

				if (_controlStates != null)
				{
					_controlStates.Clear();
				}
				SaveControlStates(parentForm);
			}
		}

		private static string _activeControlTree;

		/// <summary>
		/// Builds a dotted path of control names from the form down to the captured control; focus
		/// in textBox1 inside panel1 gives "panel1.textBox1.". A null captured control leaves the
		/// previous path unchanged.
		/// </summary>
		private void SaveFocus(Form formParent)
		{
			if (_activeControl != null)
			{
				StringBuilder activeControlTree = new StringBuilder();
				Control control = _activeControl;
				do
				{
					activeControlTree.Insert(0, String.Concat(control.Name, '.'));
					control = control.Parent;
				}
				while (control != formParent);

				_activeControlTree = activeControlTree.ToString();
			}
		}

		private static List<String> _controlStates;

		/// <summary>
		/// Recursively records each Splitter, and each TabControl with a selected tab, as 'S' or
		/// 'T', then the dotted name path, then the split position or the selected tab name.
		/// Example: a splitter split1 in panel1 at 120 gives "Spanel1.split1.120".
		/// </summary>
		private void SaveControlStates(Control control)
		{
			foreach (Control child in control.Controls)
			{
				if (child.HasChildren)
				{
					SaveControlStates(child);
				}

				Splitter splitter = child as Splitter;
				TabControl tabControl = child as TabControl;
				if (splitter != null ||
					tabControl != null && tabControl.SelectedTab != null)
				{
					Form parentForm = child.FindForm();
					Control parent = child;
					StringBuilder state = new StringBuilder();
					while (parent != parentForm)
					{
						state.Insert(0, String.Concat(parent.Name, '.'));
						parent = parent.Parent;
					}

					if (splitter != null)
					{
						state.Append(splitter.SplitPosition);
						state.Insert(0, 'S');
					}
					else
					{
						state.Append(tabControl.SelectedTab.Name);
						state.Insert(0, 'T');
					}

					if (_controlStates == null)
					{
						_controlStates = new List<String>();
					}
					_controlStates.Add(state.ToString());
				}
			}
		}

		/// <summary>
		/// Reapplies the saved states only while this control is visible in a form and a SaveState
		/// is pending, then puts back the buttons' previous enabled values. Returns RestoreFocus's
		/// result, or true when nothing was restored.
		/// </summary>
		public bool RestoreState()
		{
			// Prevent any changes related to the dummy focus change
			bool oldNextEnabled = this.buttonNext.Enabled;
			this.buttonNext.Enabled = false;
			bool oldPreviousEnabled = this.buttonPrevious.Enabled;
			this.buttonPrevious.Enabled = false;

			bool success = true;
			Form parentForm = this.ParentForm;
			if (parentForm != null &&
				this.Visible &&
				_restoreState)
			{
				// Cleared before restoring, so a second call without a new SaveState does nothing
				// and returns true.
				_restoreState = false;

				RestoreControlStates();
				success = RestoreFocus(parentForm);
			}

			this.buttonNext.Enabled = oldNextEnabled;
			this.buttonPrevious.Enabled = oldPreviousEnabled;

			return success;
		}

		/// <summary>
		/// Walks the saved path from the form, focusing each control on the way. Returns true when
		/// no path was saved or a name is missing, and false after the full path has been applied.
		/// The last split element is the empty string after the trailing dot, hence Length - 1.
		/// </summary>
		private bool RestoreFocus(Form formParent)
		{
			bool formFocus = true;
			if (!String.IsNullOrEmpty(_activeControlTree))
			{
				formFocus = false;
				Control control = formParent;
				string[] names = _activeControlTree.Split('.');
				for (int i = 0; i < names.Length - 1; i++)
				{
					if (String.IsNullOrEmpty(names[i]) ||
						!control.Controls.ContainsKey(names[i]))
					{
						formFocus = true;
						break;
					}
					// Selects the page named next in the path so that the controls on it can be
					// reached and focused.
					if (control is TabControl)
					{
						((TabControl)control).SelectTab(names[i]);
					}
					control = control.Controls[names[i]];
					control.Focus();
				}
			}
			return formFocus;
		}

		/// <summary>
		/// Parses each saved string: the first character selects splitter or tab handling, then the
		/// path is walked until a control of that type is reached and the last element is applied.
		/// "Spanel1.split1.120" sets split1.SplitPosition to 120. A missing name or an unparsable
		/// position abandons that entry.
		/// </summary>
		private void RestoreControlStates()
		{
			if (_controlStates != null &&
				_controlStates.Count > 0)
			{
				foreach (String stateString in _controlStates)
				{
					Control control = this.ParentForm;

					bool splitter = stateString[0] == 'S';
					String[] parts = stateString.Split('.');
					// Strips the S or T marker so the first element is a plain control name.
					parts[0] = parts[0].Substring(1);
					for (int i = 0; i < parts.Length - 1; i++)
					{
						if (String.IsNullOrEmpty(parts[i]) ||
							!control.Controls.ContainsKey(parts[i]))
						{
							break;
						}
						control = control.Controls[parts[i]];

						if (splitter && control is Splitter)
						{
							Splitter split = (Splitter)control;
							String position = parts[parts.Length - 1];
							int i_position = 0;
							if (String.IsNullOrEmpty(position) ||
								!Int32.TryParse(position, out i_position))
							{
								break;
							}
							split.SplitPosition = i_position;
							break;
						}
						else if (!splitter && control is TabControl)
						{
							TabControl tabs = (TabControl)control;
							String index = parts[parts.Length - 1];
							if (String.IsNullOrEmpty(index) ||
								!tabs.TabPages.ContainsKey(index))
							{
								break;
							}
							tabs.SelectTab(index);
							break;
						}
					}
				}
			}
		}
		#endregion
	}
}
