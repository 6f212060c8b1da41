/*
 * Attaches on-screen touch pads (keyboards, pickers, scroll and list pads) to Windows Forms
 * controls and tool strip items, and pops the matching pad up in a non-activating form beside the
 * item the user touches. The Add overloads sort controls by type and walk container children. Each
 * registered item is wrapped by TouchScreenItemWrapperFactory and recorded in a wrapper-to-pad
 * map, an optional second-pad map and a tab-order list used by SelectNext. Entering an item lays
 * an OverlayPanel over it; clicking that panel opens the pad in _form together with the shared
 * side bar, placed below or above the item. Remove, GarbageCollector and the Disposed handler undo
 * registrations, restore enlarged row heights and dispose shared pads that nothing references any
 * more.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Forms;
using System.Drawing;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace TorvoZo.Windows.Forms
{

	/// <summary>
	/// This class is a touch screen extension for the application.
	/// </summary>
	public class TouchScreenExtension
	{
		#region HelperTraceIndentation
		/// <summary>
		/// Nesting depth handed to Trace; each begin call pre-increments and each end call
		/// post-decrements, so a balanced handler leaves it back at -1 and the outermost begin
		/// passes 0.
		/// </summary>
		private static int _indentation = -1;

		private static void Trace(string text, int indentation)
		{
		}
		#endregion

		#region TouchScreenControl
		/// <summary>
		/// Chooses which cached pad GetTouchScreenControl returns; NumericKeyboardPad is a
		/// KeyboardPad configured for digits, not a separate class.
		/// </summary>
		private enum TouchScreenControlType
		{
			KeyboardPad,
			NumericKeyboardPad,
			DateTimePickerPad,
			ItemPickerPad,
			GridPad,
			TreeViewPad,
			MenuItemPickerPad,
			ValueEntryPad,
			ScrollPad,
			ListPad,
		}

		/// <summary>
		/// One cached instance per pad kind, shared by every control registered with that kind;
		/// AssociatedControlRemoveOrDisposed compares against these fields to decide whether a pad
		/// that lost its last user is disposed.
		/// </summary>
		private static KeyboardPad _padKeyboard;
		private static KeyboardPad _padNumericKeyboard;
		private static DateTimePickerPad _padDateTimePicker;
		private static ItemPickerPad _padItemPicker;
		private static GridPad _padGrid;
		private static TreeViewPad _padTreeView;
		private static MenuItemPickerPad _padMenuItemPicker;
		private static ValueEntryPad _padValueEntry;
		private static ScrollPad _padScrolling;
		private static ListPad _padList;

		/// <summary>
		/// Get the touch screen control.
		/// </summary>
		/// <param name="touchScreenControlType"></param>
		/// <returns></returns>
		private static Control GetTouchScreenControl(TouchScreenControlType touchScreenControlType)
		{
			// Returns the cached pad for the kind, creating it when it was never built or has been
			// disposed after its last user went away. Every declared enum value has a case, so
			// null comes back only for an undefined value.
			Control result = null;
			switch (touchScreenControlType)
			{
				case TouchScreenControlType.DateTimePickerPad:
					if (_padDateTimePicker == null || _padDateTimePicker.IsDisposed)
					{
						_padDateTimePicker = new DateTimePickerPad();
					}
					result = _padDateTimePicker;
					break;
				case TouchScreenControlType.GridPad:
					if (_padGrid == null || _padGrid.IsDisposed)
					{
						_padGrid = new GridPad();
					}
					result = _padGrid;
					break;
				case TouchScreenControlType.ItemPickerPad:
					if (_padItemPicker == null || _padItemPicker.IsDisposed)
					{
						_padItemPicker = new ItemPickerPad();
					}
					result = _padItemPicker;
					break;
				case TouchScreenControlType.KeyboardPad:
					if (_padKeyboard == null || _padKeyboard.IsDisposed)
					{
						_padKeyboard = new KeyboardPad();
					}
					result = _padKeyboard;
					break;
				case TouchScreenControlType.MenuItemPickerPad:
					if (_padMenuItemPicker == null || _padMenuItemPicker.IsDisposed)
					{
						_padMenuItemPicker = new MenuItemPickerPad();
					}
					result = _padMenuItemPicker;
					break;
				case TouchScreenControlType.NumericKeyboardPad:
					if (_padNumericKeyboard == null || _padNumericKeyboard.IsDisposed)
					{
						// The numeric pad is the same KeyboardPad type with function and letter
						// keys hidden and only digits shown; these settings are applied again
						// whenever a disposed instance is rebuilt.
						_padNumericKeyboard = new KeyboardPad();
						_padNumericKeyboard.AllowFunctionKeys = false;
						_padNumericKeyboard.AllowKeys = false;
						_padNumericKeyboard.ShowNumericKeys = true;
						_padNumericKeyboard.ShowKeys = false;
					}
					result = _padNumericKeyboard;
					break;
				case TouchScreenControlType.TreeViewPad:
					if (_padTreeView == null || _padTreeView.IsDisposed)
					{
						_padTreeView = new TreeViewPad();
					}
					result = _padTreeView;
					break;
				case TouchScreenControlType.ValueEntryPad:
					if (_padValueEntry == null || _padValueEntry.IsDisposed)
					{
						_padValueEntry = new ValueEntryPad();
					}
					result = _padValueEntry;
					break;
				case TouchScreenControlType.ScrollPad:
					if (_padScrolling == null || _padScrolling.IsDisposed)
					{
						_padScrolling = new ScrollPad();
					}
					result = _padScrolling;
					break;
				case TouchScreenControlType.ListPad:
					if (_padList == null || _padList.IsDisposed)
					{
						_padList = new ListPad();
					}
					result = _padList;
					break;
			}
			return result;
		}
		#endregion

		#region DependentAddAndRemove
		/// <summary>
		/// Minimum height in pixels for tree view items, grid rows, list box and list view rows,
		/// and the width given to grid editor buttons, so they are large enough to hit with a
		/// finger.
		/// </summary>
		private const int MINIMUM_ITEM_HEIGHT = 32;

		/// <summary>
		/// Primary pad for each registered item, keyed by its wrapper; GarbageCollector, the click
		/// and focus handlers and SelectNext all read from it.
		/// </summary>
		private static Dictionary<ITouchScreenItemWrapper, Control> _associatedTouchScreenA = new Dictionary<ITouchScreenItemWrapper, Control>();
		/// <summary>
		/// Same wrappers keyed by the item's tab path: five-digit TabIndex values from the
		/// outermost parent down to the item. For a text box with TabIndex 1 in a panel with
		/// TabIndex 3 on a form with TabIndex 0 the key is 000000000300001, so ordering by key
		/// gives depth-first tab order.
		/// </summary>
		private static SortedList<string, ITouchScreenItemWrapper> _sortedAssociatedTouchScreenA = new SortedList<string, ITouchScreenItemWrapper>();
		/// <summary>
		/// Second pad per control, used only for editable combo boxes, which get a keyboard as
		/// primary pad and an item picker here.
		/// </summary>
		private static Dictionary<Control, Control> _associatedTouchScreenB = new Dictionary<Control, Control>();
		/// <summary>
		/// Original row heights for controls whose rows were enlarged, read back by Remove. A list
		/// box stores a negative height when IntegralHeight was on, and a list view stores 0 only
		/// as a marker that the extension created its image list. Add never writes a control twice,
		/// because the enlarged property itself stops the second attempt.
		/// </summary>
		private static Dictionary<Control, int> _itemHeightBackup = new Dictionary<Control, int>();

		/// <summary>
		/// Determines whether the touch screen is shown on focus.
		/// </summary>
		public static bool ShowOnFocus;
		/// <summary>
		/// Determines whether the side bar shows the escape button.
		/// </summary>
		public static bool SideBarEscape;

		/// <summary>
		/// Add the control.
		/// </summary>
		/// <param name="controlAssociated"></param>
		public static void Add(Control controlAssociated)
		{
			// Sweeps disposed registrations first; the sweep does real work only once after each
			// new registration, because the private Add clears _executedAlready.
			GarbageCollector();
			if (controlAssociated == null)
			{
				return;
			}
			// Type tests run in this order, so the first match decides the pad; containers that
			// match nothing fall through to the child walk at the end.
			if (controlAssociated is NumericUpDown || controlAssociated is NumericBox)
			{
				TouchScreenExtension.Add(controlAssociated, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.NumericKeyboardPad));
			}
			else if (controlAssociated is TextBox || controlAssociated is MaskedTextBox)
			{
				TouchScreenExtension.Add(controlAssociated, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.KeyboardPad));
			}
			else if (controlAssociated is DateTimePicker)
			{
				TouchScreenExtension.Add(controlAssociated, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.DateTimePickerPad));
			}
			else if (controlAssociated is ComboBox)
			{
				// An editable combo box gets a keyboard as primary pad and the item picker as
				// second pad; a drop-down list only offers choices, so it gets the picker alone.
				if (((ComboBox)controlAssociated).DropDownStyle != ComboBoxStyle.DropDownList)
				{
					TouchScreenExtension.Add(controlAssociated, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.KeyboardPad), TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.ItemPickerPad));
				}
				else
				{
					TouchScreenExtension.Add(controlAssociated, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.ItemPickerPad));
				}
			}
			else if (controlAssociated is ToolStrip)
			{
				// A null pad with a tool strip makes the two-argument overload register each
				// hosted combo box, text box and drop-down item instead of the strip itself.
				TouchScreenExtension.Add(controlAssociated, (Control)null);
			}
			else if (controlAssociated is Grid)
			{
				TouchScreenExtension.Add(controlAssociated, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.GridPad));
			}
			else if (controlAssociated is TreeView)
			{
				TouchScreenExtension.Add(controlAssociated, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.TreeViewPad));
			}
			else if (controlAssociated is TabControl)
			{
				TabControl tabctrl = (TabControl)controlAssociated;
				// A tab control is handled only when embedded in a Crystal Reports viewer, and
				// then its selected page gets the scroll pad; any other tab control is neither
				// registered nor walked.
				if (CrystalReportControlsHelper.IsEmbeddedInCrystalReport(tabctrl))
				{
					TouchScreenExtension.Add(tabctrl.SelectedTab, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.ScrollPad));
				}
			}
			else if (controlAssociated is ListBox || controlAssociated is ListView)
			{
				TouchScreenExtension.Add(controlAssociated, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.ListPad));
			}
			else if (controlAssociated is OneToNRelation)
			{
				// These composite controls are never registered themselves; their direct children
				// are passed back through Add, which recurses further.
				AddForControlHierarchy((OneToNRelation)controlAssociated);
			}
			else if (controlAssociated is ObjectPadControl)
			{
				ObjectPadControl objectPadControl = (ObjectPadControl)controlAssociated;
				AddForControlHierarchy(objectPadControl);
				// Besides its children, an ObjectPadControl gets handlers so the forms it opens
				// also receive pads.
				AddRemoveEventHandler_ObjectPadControl(false, objectPadControl);
			}
			else if (controlAssociated != null)
			{
				AddForControlHierarchy(controlAssociated);
			}
		}

		/// <summary>
		/// For each ObjectPadControl, the forms it opened and the controls in each that were given
		/// pads. A form maps to null while it is being scanned or when none of its controls needs a
		/// pad, so it is still recognised as already handled.
		/// </summary>
		private static Dictionary<ObjectPadControl, Dictionary<Form, List<Control>>> _formedAddedInTouchScreenFromObjectPad = new Dictionary<ObjectPadControl, Dictionary<Form, List<Control>>>();
		/// <summary>
		/// With remove set, unhooks FormOpening and undoes every tracked sub-form before dropping
		/// the entry. Without it, runs the remove path first so a repeated Add does not stack
		/// FormOpening handlers, then subscribes and starts an empty form map.
		/// </summary>
		private static void AddRemoveEventHandler_ObjectPadControl(bool remove, ObjectPadControl objectPadControl)
		{
			if (remove)
			{
				if (objectPadControl != null)
				{
					objectPadControl.FormOpening -= new EventHandler<FormOpenEventArgs>(ObjectPadControl_FormOpening);
				}
				if (_formedAddedInTouchScreenFromObjectPad.ContainsKey(objectPadControl))
				{
					Dictionary<Form, List<Control>> dictionary = _formedAddedInTouchScreenFromObjectPad[objectPadControl];
					if (dictionary != null && dictionary.Count > 0)
					{
						// The keys are copied because ObjectPadControl_ManageSubForm removes each
						// form from this same dictionary, which would break enumeration of the
						// live key collection.
						Form[] forms = new Form[dictionary.Count];
						dictionary.Keys.CopyTo(forms, 0);
						foreach (Form form in forms)
						{
							ObjectPadControl_ManageSubForm(true, form, objectPadControl);
						}
					}
					// The entry is dropped only after the loop, since
					// ObjectPadControl_ManageSubForm looks it up for every form.
					_formedAddedInTouchScreenFromObjectPad.Remove(objectPadControl);
				}
			}
			else if (objectPadControl != null)
			{
				AddRemoveEventHandler_ObjectPadControl(true, objectPadControl);
				objectPadControl.FormOpening += new EventHandler<FormOpenEventArgs>(ObjectPadControl_FormOpening);
				objectPadControl.FormClosed += new EventHandler<FormCloseEventArgs>(ObjectPadControl_FormClosed);
				_formedAddedInTouchScreenFromObjectPad[objectPadControl] = new Dictionary<Form, List<Control>>();
			}
		}
		private static void ObjectPadControl_FormOpening(object sender, FormOpenEventArgs e)
		{
			ObjectPadControl objectPadControl = (ObjectPadControl)sender;
			// Forms already in the map are skipped, so reopening a form does not register its
			// controls twice.
			if (!(_formedAddedInTouchScreenFromObjectPad.ContainsKey(objectPadControl) && _formedAddedInTouchScreenFromObjectPad[objectPadControl] != null && _formedAddedInTouchScreenFromObjectPad[objectPadControl].ContainsKey(e.MyForm)))
			{
				ObjectPadControl_ManageSubForm(false, e.MyForm, objectPadControl);
			}
		}
		private static void ObjectPadControl_FormClosed(object sender, FormCloseEventArgs e)
		{
			// Closing a sub-form removes the pads that were given to its controls.
			ObjectPadControl_ManageSubForm(true, e.MyForm, (ObjectPadControl)sender);
		}

		/// <summary>
		/// Determines if the need touch screen.
		/// </summary>
		/// <param name="controlAssociated"></param>
		/// <param name="controlsWhichNeedTouchScreen"></param>
		/// <param name="needTouchScreen"></param>
		private static void NeedTouchScreen(Control controlAssociated, ref List<Control> controlsWhichNeedTouchScreen, ref bool needTouchScreen)
		{
			// Depth-first search: a control of a listed type is collected and its own children are
			// not searched; any other control with children is descended into. The list is created
			// at the first match, so it stays null when nothing is found.
			if (controlAssociated is NumericUpDown
				|| controlAssociated is NumericBox
				|| controlAssociated is TextBox
				|| controlAssociated is MaskedTextBox
				|| controlAssociated is DateTimePicker
				|| controlAssociated is ComboBox
				|| controlAssociated is ToolStrip
				|| controlAssociated is Grid
				|| controlAssociated is TreeView
				|| controlAssociated is ListBox || controlAssociated is ListView)
			{
				// Created lazily here so the caller can treat a null list as no match.
				if (controlsWhichNeedTouchScreen == null)
				{
					controlsWhichNeedTouchScreen = new List<Control>();
				}
				if (controlAssociated is TabControl)
				{
					TabControl tabctrl = (TabControl)controlAssociated;
					if (CrystalReportControlsHelper.IsEmbeddedInCrystalReport(tabctrl))
					{
						controlsWhichNeedTouchScreen.Add(tabctrl.SelectedTab);
					}
				}
				else
				{
					controlsWhichNeedTouchScreen.Add(controlAssociated);
				}
				needTouchScreen = true;
			}
			else if (controlAssociated != null && controlAssociated.HasChildren)
			{
				foreach (Control controlChild in controlAssociated.Controls)
				{
					NeedTouchScreen(controlChild, ref controlsWhichNeedTouchScreen, ref needTouchScreen);
				}
			}
		}

		/// <summary>
		/// Gets the controls to add in touch screen.
		/// </summary>
		/// <param name="control"></param>
		/// <returns></returns>
		private static List<Control> GetControlsToAddInTouchScreen(Control control)
		{
			// Returns the controls below the given one that still need a pad, or null when there
			// are none. Controls that already have a registration are dropped, so calling this
			// twice for the same form yields nothing new the second time.
			if (control == null)
			{
				return null;
			}

			bool needTouchScreen = false;
			List<Control> controlsWhichNeedTouchScreen = null;
			NeedTouchScreen(control, ref controlsWhichNeedTouchScreen, ref needTouchScreen);
			if (!needTouchScreen)
			{
				return null;
			}
			if (controlsWhichNeedTouchScreen == null)
			{
				return null;
			}
			if (controlsWhichNeedTouchScreen.Count == 0)
			{
				return null;
			}

			ITouchScreenItemWrapper itemWrapper;
			// Iterates over a copy because matches are removed from the list inside the loop.
			foreach (Control controlWhichNeedTouchScreen in controlsWhichNeedTouchScreen.ToArray())
			{
				itemWrapper = TouchScreenItemWrapperFactory.GetItem(controlWhichNeedTouchScreen, false);
				if (itemWrapper != null && _associatedTouchScreenA.ContainsKey(itemWrapper))
				{
					controlsWhichNeedTouchScreen.Remove(controlWhichNeedTouchScreen);
				}
				else if (controlWhichNeedTouchScreen is ToolStrip)
				{
					// A tool strip is dropped as soon as any of its combo boxes, text boxes or
					// drop-down items is already registered; a strip removed more than once is
					// harmless, since List.Remove just returns false.
					foreach (ToolStripItem toolstripitem in ((ToolStrip)controlWhichNeedTouchScreen).Items)
					{
						bool toolstripitemWrapperFound = false;
						if (toolstripitem is ToolStripComboBox)
						{
							toolstripitemWrapperFound = true;
							itemWrapper = TouchScreenItemWrapperFactory.GetItem(((ToolStripComboBox)toolstripitem).Control, false);
						}
						else if (toolstripitem is ToolStripTextBox)
						{
							toolstripitemWrapperFound = true;
							itemWrapper = TouchScreenItemWrapperFactory.GetItem(((ToolStripTextBox)toolstripitem).Control, false);
						}
						else if (toolstripitem is ToolStripDropDownItem)
						{
							toolstripitemWrapperFound = true;
							itemWrapper = TouchScreenItemWrapperFactory.GetItem(toolstripitem, false);
						}
						if (toolstripitemWrapperFound && itemWrapper != null && _associatedTouchScreenA.ContainsKey(itemWrapper))
						{
							controlsWhichNeedTouchScreen.Remove(controlWhichNeedTouchScreen);
						}
					}
				}
			}

			return controlsWhichNeedTouchScreen;
		}

		/// <summary>
		/// Runs when a form opened by an ObjectPadControl shows or hides. If it appears while the
		/// popup is up, the popup is hidden but the current item is kept, so the sub-form is not
		/// covered by the pad.
		/// </summary>
		private static void ObjectPadControl_SubFormVisibleChanged(object sender, EventArgs e)
		{
			Form subForm = (Form)sender;
			if (subForm.Visible && subForm != _form && _form != null && _form.Visible)
			{
				HideExtensionFormPreservingItemWrapper();
			}
			// ShowOnFocus is switched on while an ObjectFilterDialog whose first control is a list
			// box is visible and off when it hides; this overwrites the global setting.
			if (subForm is ObjectFilterDialog && subForm.Controls.Count > 0 && subForm.Controls[0] is ListBox)
			{
				ShowOnFocus = subForm.Visible;
			}
		}
		/// <summary>
		/// Adds or removes the pads of one sub-form. When no ObjectPadControl is given, the owner
		/// is looked up: the first key is the fallback, and the one whose map already holds the
		/// form replaces it.
		/// </summary>
		private static void ObjectPadControl_ManageSubForm(bool remove, Form form, ObjectPadControl objectPadControl)
		{
			if (form == null)
			{
				return;
			}

			ObjectPadControl groupObjectPadControl = objectPadControl;
			if (groupObjectPadControl == null && _formedAddedInTouchScreenFromObjectPad != null)
			{
				foreach (ObjectPadControl currentGroupObjectPadControl in _formedAddedInTouchScreenFromObjectPad.Keys)
				{
					if (groupObjectPadControl == null)
					{
						groupObjectPadControl = currentGroupObjectPadControl;
					}
					if (_formedAddedInTouchScreenFromObjectPad[currentGroupObjectPadControl] != null && _formedAddedInTouchScreenFromObjectPad[currentGroupObjectPadControl].ContainsKey(form))
					{
						groupObjectPadControl = currentGroupObjectPadControl; // New wins.
						break;
					}
				}
			}
			if (groupObjectPadControl == null)
			{
				return;
			}

			if (remove)
			{
				// Removal acts only on a form that was recorded, so a second FormClosed for the
				// same form does nothing.
				if (_formedAddedInTouchScreenFromObjectPad.ContainsKey(groupObjectPadControl) && _formedAddedInTouchScreenFromObjectPad[groupObjectPadControl].ContainsKey(form))
				{
					form.VisibleChanged -= new EventHandler(ObjectPadControl_SubFormVisibleChanged);
					List<Control> touchScreenControls = _formedAddedInTouchScreenFromObjectPad[groupObjectPadControl][form];
					if (touchScreenControls != null && touchScreenControls.Count > 0)
					{
						foreach (Control controlToBeShownInSubFormFromTouchScreen in touchScreenControls)
						{
							TouchScreenExtension.Remove(controlToBeShownInSubFormFromTouchScreen);
						}
					}
					_formedAddedInTouchScreenFromObjectPad[groupObjectPadControl].Remove(form);
				}
			}
			else
			{
				// The form is recorded with a null list before scanning, so it counts as handled
				// even when none of its controls needs a pad.
				if (!_formedAddedInTouchScreenFromObjectPad[groupObjectPadControl].ContainsKey(form))
				{
					form.VisibleChanged += new EventHandler(ObjectPadControl_SubFormVisibleChanged);
					_formedAddedInTouchScreenFromObjectPad[groupObjectPadControl][form] = null;
					List<Control> touchScreenControls = GetControlsToAddInTouchScreen(form);
					if (touchScreenControls != null && touchScreenControls.Count > 0)
					{
						_formedAddedInTouchScreenFromObjectPad[groupObjectPadControl][form] = touchScreenControls;
						foreach (Control controlNeedsTouchScreen in touchScreenControls)
						{
							TouchScreenExtension.Add(controlNeedsTouchScreen);
						}
					}
				}
			}
		}

		/// <summary>
		/// Only direct children are visited here; deeper levels are reached because Add(Control)
		/// falls back to this method for any type it does not recognise.
		/// </summary>
		private static void AddForControlHierarchy(Control control)
		{
			foreach (Control controlChild in control.Controls)
			{
				TouchScreenExtension.Add(controlChild);
			}
		}

		/// <summary>
		/// Add the control.
		/// </summary>
		/// <param name="controlAssociated"></param>
		/// <param name="controlTouchScreen"></param>
		public static void Add(Control controlAssociated, Control controlTouchScreen)
		{
			// Registers the control with the given pad, first enlarging rows of list-like controls
			// so they can be hit with a finger. A tool strip with no pad is instead expanded into
			// its hosted items, each registered with its own pad.
			GarbageCollector();
			if (controlAssociated is ToolStrip && controlTouchScreen == null)
			{
				foreach (ToolStripItem toolStripItem in ((ToolStrip)controlAssociated).Items)
				{
					if (toolStripItem is ToolStripComboBox)
					{
						ToolStripComboBox toolStripComboBox = (ToolStripComboBox)toolStripItem;
						// Here the test is inverted compared with Add(Control), but the result
						// matches: drop-down lists get only the picker, editable boxes get
						// keyboard plus picker.
						if (toolStripComboBox.DropDownStyle == ComboBoxStyle.DropDownList)
						{
							TouchScreenExtension.Add(toolStripComboBox.Control, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.ItemPickerPad));
						}
						else
						{
							TouchScreenExtension.Add(toolStripComboBox.Control, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.KeyboardPad), TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.ItemPickerPad));
						}
					}
					else if (toolStripItem is ToolStripTextBox)
					{
						TouchScreenExtension.Add(((ToolStripTextBox)toolStripItem).Control, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.KeyboardPad));
					}
					else if (toolStripItem is ToolStripDropDownItem)
					{
						// Drop-down buttons and menu items get the menu item picker;
						// ShowTouchScreenExtension decides later whether it is shown or the item
						// is simply clicked.
						TouchScreenExtension.Add(toolStripItem, TouchScreenExtension.GetTouchScreenControl(TouchScreenControlType.MenuItemPickerPad));
					}
				}
			}
			else
			{
				if (controlAssociated is TreeView)
				{
					TreeView treeView = (TreeView)controlAssociated;
					// Raised only when smaller, and the old value is kept for Remove; for example
					// 16 is stored and the tree view gets 32.
					if (treeView.ItemHeight < MINIMUM_ITEM_HEIGHT)
					{
						_itemHeightBackup.Add(treeView, treeView.ItemHeight);
						treeView.ItemHeight = MINIMUM_ITEM_HEIGHT;
					}
				}
				else if (controlAssociated is Grid)
				{
					Grid grid = (Grid)controlAssociated;
					GridView gridView = grid.MainView as GridView;
					if (gridView != null)
					{
						// Check if row has buttons to be pressed.
						foreach (GridColumn gridColumn in gridView.Columns)
						{
							// Editor buttons in grid cells are widened to 32 pixels; no width is
							// stored, and Remove sets them to -1.
							if (gridColumn.ColumnEdit is RepositoryItemButtonEdit)
							{
								foreach (EditorButton editorButton in ((RepositoryItemButtonEdit)gridColumn.ColumnEdit).Buttons)
								{
									editorButton.Width = MINIMUM_ITEM_HEIGHT;
								}
							}
						}
						// Only the row height is backed up; the column header and group row
						// heights are raised inside this branch without a backup, so Remove resets
						// them to -1.
						if (gridView.RowHeight < MINIMUM_ITEM_HEIGHT)
						{
							_itemHeightBackup.Add(grid, gridView.RowHeight);
							gridView.RowHeight = MINIMUM_ITEM_HEIGHT;
							if (gridView.ColumnPanelRowHeight < MINIMUM_ITEM_HEIGHT)
							{
								gridView.ColumnPanelRowHeight = MINIMUM_ITEM_HEIGHT;
							}
							if (gridView.GroupRowHeight < MINIMUM_ITEM_HEIGHT)
							{
								gridView.GroupRowHeight = MINIMUM_ITEM_HEIGHT;
							}
						}
					}
				}
				else if (controlAssociated is ListBox)
				{
					ListBox listBox = (ListBox)controlAssociated;
					// Only a list box still drawing in Normal mode is changed; it is switched to
					// owner-draw fixed so the 32-pixel height applies, and ListBoxDrawItem paints
					// the items.
					if (listBox.DrawMode == DrawMode.Normal)
					{
						int itemHeight = listBox.ItemHeight;
						// IntegralHeight is recorded in the sign of the backup: an item height of
						// 13 with IntegralHeight on is stored as -13, and Remove turns it back on
						// when it reads a negative value.
						if (listBox.IntegralHeight)
						{
							itemHeight = -itemHeight; // Intergral flag will be taken as negative value.
							listBox.IntegralHeight = false;
						}
						_itemHeightBackup.Add(listBox, itemHeight);
						listBox.DrawMode = DrawMode.OwnerDrawFixed;
						listBox.ItemHeight = MINIMUM_ITEM_HEIGHT;
						listBox.DrawItem += new DrawItemEventHandler(ListBoxDrawItem);
					}
				}
				else if (controlAssociated is ListView)
				{
					ListView listView = (ListView)controlAssociated;
					// A 1-by-32 image list gives list view rows a height of 32. Only list views
					// without their own small image list are changed, so Remove disposes only
					// image lists created here.
					if (listView.SmallImageList == null)
					{
						ImageList imageList = new ImageList();
						imageList.ImageSize = new Size(1, MINIMUM_ITEM_HEIGHT);
						listView.SmallImageList = imageList;
						// Scrollable is flipped twice, ending at its original value, so the list
						// view goes through a property change and lays its rows out again with the
						// new image size.
						listView.Scrollable = !listView.Scrollable;
						listView.Scrollable = !listView.Scrollable;
						_itemHeightBackup.Add(listView, 0);
					}
				}

				// Registration happens after the height changes, through the wrapper-based
				// overload.
				Add(TouchScreenItemWrapperFactory.GetItem(controlAssociated), controlTouchScreen, null);
			}
		}
		/// <summary>
		/// Owner-draw handler hooked by Add for list boxes switched to OwnerDrawFixed.
		/// </summary>
		private static void ListBoxDrawItem(object sender, DrawItemEventArgs e)
		{
			ListBox listBox = (ListBox)sender;
			// With selection disabled only the back colour is painted, so no item ever shows a
			// selection highlight; otherwise the standard background shows the selection state.
			if (listBox.SelectionMode == SelectionMode.None)
			{
				using (SolidBrush brushBackground = new SolidBrush(listBox.BackColor))
				{
					e.Graphics.FillRectangle(brushBackground, e.Bounds);
				}
			}
			else
			{
				e.DrawBackground();
			}
			e.DrawFocusRectangle();
			// An index of -1 is passed when the list is empty but the control still paints; the
			// focus rectangle is drawn, but no text.
			if (e.Index < 0 || e.Index >= listBox.Items.Count)
			{
				return;
			}
			using (StringFormat stringFormat = new StringFormat(StringFormat.GenericDefault))
			{
				// The text is vertically centred within the 32-pixel row.
				stringFormat.LineAlignment = StringAlignment.Center;
				using (SolidBrush brushForeground = new SolidBrush(listBox.ForeColor))
				{
					e.Graphics.DrawString(listBox.Items[e.Index].ToString(), listBox.Font, brushForeground, e.Bounds, stringFormat);
				}
			}
		}
		/// <summary>
		/// Add the control.
		/// </summary>
		/// <param name="controlAssociated"></param>
		/// <param name="controlTouchScreenA"></param>
		/// <param name="controlTouchScreenB"></param>
		public static void Add(Control controlAssociated, Control controlTouchScreenA, Control controlTouchScreenB)
		{
			// Registers directly with one or two pads, without the row height changes or tool
			// strip expansion of the two-argument overload.
			TouchScreenExtension.Add(TouchScreenItemWrapperFactory.GetItem(controlAssociated), controlTouchScreenA, controlTouchScreenB);
		}
		/// <summary>
		/// Add the tool strip item.
		/// </summary>
		/// <param name="toolStripItem"></param>
		/// <param name="controlTouchScreenA"></param>
		public static void Add(ToolStripItem toolStripItem, Control controlTouchScreenA)
		{
			// Tool strip items have no Control events, so no second pad or location, size,
			// visibility or focus handlers are attached; only the wrapper's mouse handlers are.
			TouchScreenExtension.Add(TouchScreenItemWrapperFactory.GetItem(toolStripItem), controlTouchScreenA, null);
		}

		/// <summary>
		/// Add the I wrapper.
		/// </summary>
		/// <param name="itemWrapper"></param>
		/// <param name="controlTouchScreenA"></param>
		/// <param name="controlTouchScreenB"></param>
		private static void Add(ITouchScreenItemWrapper itemWrapper, Control controlTouchScreenA, Control controlTouchScreenB)
		{
			// An item already registered with the same pad keeps its registration, so the shared
			// pad and the wrapper stay in place.
			if (_associatedTouchScreenA.ContainsKey(itemWrapper) && _associatedTouchScreenA[itemWrapper] == controlTouchScreenA)
			{
				return;
			}
			// A registration with a different pad is cleared first, so the Add below does not meet
			// a duplicate key and an old pad that is now unused can be disposed.
			AssociatedControlRemoveOrDisposed(null, itemWrapper, false);
			_associatedTouchScreenA.Add(itemWrapper, controlTouchScreenA);
			// Adds the tab-order entry that SelectNext walks.
			AddWrapperInTabOrderList(itemWrapper);
			itemWrapper.AddMouseEnterEventHandler(new EventHandler(AssociatedControlMouseEnter));
			itemWrapper.AddMouseLeaveEventHandler(new EventHandler(AssociatedControlMouseLeave));

			// The wrapper key is a Control only for controls; for tool strip items the cast yields
			// null and the second pad and control events are skipped.
			Control control = TouchScreenItemWrapperFactory.GetItemKey(itemWrapper) as Control;
			if (control != null)
			{
				if (controlTouchScreenB != null)
				{
					_associatedTouchScreenB.Add(control, controlTouchScreenB);
				}
				AddRemoveEventHandler_ControlAssociated(false, control);
			}
			// A new registration means GarbageCollector must sweep again on its next call.
			_executedAlready = false;
		}

		/// <summary>
		/// Indicates whether the garbage collector has already run.
		/// </summary>
		private static bool _executedAlready = false;
		/// <summary>
		/// Removes disposed associated items and disposes touch screen controls no longer in use.
		/// </summary>
		public static void GarbageCollector()
		{
			// Skips the sweep when nothing was registered since the last one; the flag is cleared
			// by every private Add.
			if (_executedAlready)
			{
				return;
			}
			List<Control> controlsToBeDisposed = new List<Control>();
			List<ITouchScreenItemWrapper> itemWrappersToBeRemoved = new List<ITouchScreenItemWrapper>();
			// Disposed wrappers are collected first and removed in a second loop, since Remove
			// changes the dictionary being enumerated.
			foreach (ITouchScreenItemWrapper itemWrapper in _associatedTouchScreenA.Keys)
			{
				if (itemWrapper.IsDisposed)
				{
					controlsToBeDisposed.Add(_associatedTouchScreenA[itemWrapper]);
					itemWrappersToBeRemoved.Add(itemWrapper);
				}
			}
			foreach (ITouchScreenItemWrapper itemWrapper in itemWrappersToBeRemoved)
			{
				object toolStripItemOrControl = TouchScreenItemWrapperFactory.GetItemKey(itemWrapper);
				if (toolStripItemOrControl is Control)
				{
					TouchScreenExtension.Remove((Control)toolStripItemOrControl);
				}
				else if (toolStripItemOrControl is ToolStripItem)
				{
					TouchScreenExtension.Remove((ToolStripItem)toolStripItemOrControl);
				}
			}
			// Disposed controls with a second pad also offer that pad for disposal.
			foreach (Control control in _associatedTouchScreenB.Keys)
			{
				if (control.IsDisposed)
				{
					controlsToBeDisposed.Add(_associatedTouchScreenB[control]);
				}
			}

			// Candidates are taken from the end of the list; a pad is disposed only when no live
			// wrapper in the primary map and no live control in the second-pad map still uses it.
			// For a keyboard pad shared by two text boxes where one was disposed, the pad
			// survives.
			while (controlsToBeDisposed.Count > 0)
			{
				Control controlToBeDisposed = controlsToBeDisposed[controlsToBeDisposed.Count - 1];
				bool disposingOkay = true;
				foreach (ITouchScreenItemWrapper itemWrapper in _associatedTouchScreenA.Keys)
				{
					if ((_associatedTouchScreenA[itemWrapper] == controlToBeDisposed) && !itemWrapper.IsDisposed)
					{
						disposingOkay = false;
						break;
					}
				}
				if (disposingOkay)
				{
					foreach (Control control in _associatedTouchScreenB.Keys)
					{
						if ((_associatedTouchScreenB[control] == controlToBeDisposed) && !control.IsDisposed)
						{
							disposingOkay = false;
							break;
						}
					}
				}
				if (disposingOkay)
				{
					// A disposed shared pad is rebuilt by GetTouchScreenControl the next time it
					// is asked for.
					controlToBeDisposed.Dispose();
				}
				controlsToBeDisposed.Remove(controlToBeDisposed);
			}
			_executedAlready = true;
		}

		/// <summary>
		/// Adds the wrapper in tabOrder list.
		/// </summary>
		/// <param name="itemWrapper"></param>
		private static void AddWrapperInTabOrderList(ITouchScreenItemWrapper itemWrapper)
		{
			// Builds the tab-path key for the wrapper and stores it in the sorted list.
			object toolStripItemOrControl = TouchScreenItemWrapperFactory.GetItemKey(itemWrapper);
			string tabOrder = string.Empty;
			Control controlParent = toolStripItemOrControl as Control;
			if (toolStripItemOrControl is ToolStripItem)
			{
				ToolStripItem toolStripItem = (ToolStripItem)toolStripItemOrControl;
				ToolStrip toolStrip = toolStripItem.Owner;
				// A tool strip item contributes its five-digit index within the strip's Items, and
				// the walk continues from the strip, so items sort in strip order under the
				// strip's own tab path.
				tabOrder = toolStrip.Items.IndexOf(toolStripItem).ToString("00000");
				controlParent = toolStrip;
			}
			else if (controlParent != null && controlParent.Parent is ToolStrip)
			{
				ToolStrip toolStrip = (ToolStrip)controlParent.Parent;
				// A control hosted in a tool strip is found through its ToolStripControlHost, so
				// its index in the strip replaces its own TabIndex.
				for (int n = 0; n  < toolStrip.Items.Count; n++)
				{
					ToolStripItem toolStripItem = toolStrip.Items[n];
					if (toolStripItem is ToolStripControlHost)
					{
						ToolStripControlHost toolStripControlHost = (ToolStripControlHost)toolStripItem;
						if (toolStripControlHost.Control == controlParent)
						{
							tabOrder = toolStrip.Items.IndexOf(toolStripItem).ToString("00000");
							controlParent = toolStrip;
							break;
						}
					}
				}
			}
			while(controlParent != null)
			{
				// Each level is prepended, so after the loop the outermost parent's TabIndex comes
				// first and the item's comes last.
				tabOrder = tabOrder.Insert(0, controlParent.TabIndex.ToString("00000"));
				controlParent = controlParent.Parent;
			}
			// Indexer assignment replaces any wrapper that already had the same tab path, so only
			// the last of two items with identical paths is listed.
			_sortedAssociatedTouchScreenA[tabOrder] = itemWrapper;
		}

		/// <summary>
		/// Removes the specified control associated.
		/// </summary>
		/// <param name="controlAssociated"></param>
		public static void Remove(Control controlAssociated)
		{
			// A tool strip unregisters its hosted items; the strip itself has no registration of
			// its own.
			if (controlAssociated is ToolStrip)
			{
				foreach (ToolStripItem toolStripItem in ((ToolStrip)controlAssociated).Items)
				{
					if (toolStripItem is ToolStripComboBox)
					{
						ToolStripComboBox toolStripComboBox = (ToolStripComboBox)toolStripItem;
						TouchScreenExtension.Remove(toolStripComboBox.Control);
					}
					else if (toolStripItem is ToolStripTextBox)
					{
						ToolStripTextBox toolStripTextBox = (ToolStripTextBox)toolStripItem;
						TouchScreenExtension.Remove(toolStripTextBox.Control);
					}
					else if (toolStripItem is ToolStripDropDownItem)
					{
						TouchScreenExtension.Remove(toolStripItem);
					}
				}
			}
			else
			{
				// Unregisters the control, disposing its pad when no other item uses it, then
				// restores what Add changed on it.
				ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(controlAssociated, false);
				AssociatedControlRemoveOrDisposed(controlAssociated, itemWrapper, false);
				TouchScreenItemWrapperFactory.RemoveItem(itemWrapper);
				if (controlAssociated != null)
				{
					if (controlAssociated is TreeView)
					{
						TreeView treeView = (TreeView)controlAssociated;
						if (_itemHeightBackup.ContainsKey(treeView))
						{
							// The backup entry exists only when Add raised the height, so a tree
							// view that was already tall enough is left alone.
							treeView.ItemHeight = _itemHeightBackup[treeView];
							_itemHeightBackup.Remove(treeView);
						}
					}
					else if (controlAssociated is Grid)
					{
						Grid grid = (Grid)controlAssociated;
						GridView gridView = grid.MainView as GridView;
						if (gridView != null)
						{
							foreach (GridColumn gridColumn in gridView.Columns)
							{
								if (gridColumn.ColumnEdit is RepositoryItemButtonEdit)
								{
									foreach (EditorButton editorButton in ((RepositoryItemButtonEdit)gridColumn.ColumnEdit).Buttons)
									{
										editorButton.Width = -1; // Delete.
									}
								}
							}
						}
						// The row height goes back to the stored value; the header and group
						// heights were raised without a backup, so they are reset to -1.
						if (_itemHeightBackup.ContainsKey(grid))
						{
							if (gridView != null)
							{
								gridView.RowHeight = _itemHeightBackup[grid];
							}
							_itemHeightBackup.Remove(grid);
							if (gridView != null)
							{
								gridView.ColumnPanelRowHeight = -1;
								gridView.GroupRowHeight = -1;
							}
						}
					}
					else if (controlAssociated is ListBox)
					{
						ListBox listBox = (ListBox)controlAssociated;
						if (_itemHeightBackup.ContainsKey(listBox))
						{
							// Back to normal drawing before unhooking; a negative backup restores
							// IntegralHeight and the positive height, as encoded in Add.
							listBox.DrawMode = DrawMode.Normal;
							listBox.DrawItem -= new DrawItemEventHandler(ListBoxDrawItem);
							int itemHeight = _itemHeightBackup[listBox];
							if (itemHeight < 0)
							{
								itemHeight = -itemHeight;
								listBox.IntegralHeight = true;
							}
							listBox.ItemHeight = itemHeight;
							_itemHeightBackup.Remove(listBox);
						}
					}
					else if (controlAssociated is ListView)
					{
						ListView listView = (ListView)controlAssociated;
						if (_itemHeightBackup.ContainsKey(listView))
						{
							// Only a list view that got its image list from Add has a backup
							// entry, so only that image list is detached and disposed; the double
							// flip of Scrollable makes the rows lay out again.
							ImageList imageList = listView.SmallImageList;
							listView.SmallImageList = null;
							listView.Scrollable = !listView.Scrollable;
							listView.Scrollable = !listView.Scrollable;
							if (imageList != null)
							{
								imageList.Dispose();
							}
							_itemHeightBackup.Remove(listView);
						}
					}
					else if (controlAssociated is ObjectPadControl)
					{
						ObjectPadControl objectPadControl = (ObjectPadControl)controlAssociated;
						// Unhooks the ObjectPadControl and removes the pads of every sub-form it
						// opened.
						AddRemoveEventHandler_ObjectPadControl(true, objectPadControl);
					}
				}
			}
			// Children are always walked, including a tool strip's, so removing a container
			// unregisters everything below it.
			if (controlAssociated != null && controlAssociated.HasChildren)
			{
				foreach (Control controlChild in controlAssociated.Controls)
				{
					TouchScreenExtension.Remove(controlChild);
				}
			}
		}
		/// <summary>
		/// Removes the specified tool strip item.
		/// </summary>
		/// <param name="toolStripItem"></param>
		public static void Remove(ToolStripItem toolStripItem)
		{
			// Same cleanup as Remove(Control) for an item that has no child controls or row
			// heights to restore.
			ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(toolStripItem, false);
			AssociatedControlRemoveOrDisposed(toolStripItem, itemWrapper, false);
			TouchScreenItemWrapperFactory.RemoveItem(itemWrapper);
		}
		#endregion

		#region OverlayAddAndRemove
		private static Dictionary<Control, ActionPadGui> _controlAddOverlayActionPadGui = new Dictionary<Control, ActionPadGui>();

		/// <summary>
		/// Add the overlay.
		/// </summary>
		/// <param name="controlAssociated"></param>
		/// <param name="controlTouchScreen"></param>
		public static void AddOverlay(Control controlAssociated, Control controlTouchScreen)
		{
			// Embeds the pad permanently in an ActionPadGui laid over the control instead of using
			// the popup. Any earlier registration is cleared first; the entry goes into the
			// primary map only, with no tab-order entry or mouse handlers, so SelectNext and the
			// overlay panel never pick it.
			TouchScreenExtension.RemoveOverlay(controlAssociated);

			ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(controlAssociated);
			TouchScreenExtension._associatedTouchScreenA.Add(itemWrapper, controlTouchScreen);
			ActionPadGui actionPadGui                              = new ActionPadGui();
			actionPadGui.AllowActivation                           = false;
			actionPadGui.Controls.Add(controlTouchScreen);
			// The holder takes the control's bounds in the same parent; the control's
			// LocationChanged and SizeChanged handlers keep them equal later.
			actionPadGui.Location                                  = controlAssociated.Location;
			actionPadGui.Size                                      = controlAssociated.Size;
			AddRemoveEventHandler_ControlAssociated(false, actionPadGui);
			controlAssociated.Parent.Controls.Add(actionPadGui);
			_controlAddOverlayActionPadGui[controlAssociated]      = actionPadGui;

			((ITouchScreenControl)controlTouchScreen).ControlToBeFed = controlAssociated;
			controlTouchScreen.Anchor                              = ((AnchorStyles) 
											   ((AnchorStyles.Top | AnchorStyles.Bottom) 
											       | AnchorStyles.Left) 
											           | AnchorStyles.Right);
			// A 3-pixel margin on each side: for a 200 by 100 holder the pad sits at (3,3) with
			// size 194 by 94, and the anchors keep that margin when the holder is resized.
			controlTouchScreen.Location                            = new Point(3, 3);
			controlTouchScreen.Size                                = new Size(actionPadGui.Width - 6, actionPadGui.Height - 6);
			controlTouchScreen.Visible                             = true;
			AddRemoveEventHandler_ControlAssociated(false, controlAssociated);
			// Brought to front so the holder covers the control it feeds.
			actionPadGui.BringToFront();
		}
		/// <summary>
		/// With remove set, unhooks the location, size, visibility and focus handlers from the
		/// control and from the inner parts of a NumericUpDown. Without it, unhooks them first so
		/// they are never attached twice, then attaches them together with Disposed.
		/// </summary>
		private static void AddRemoveEventHandler_ControlAssociated(bool remove, Control controlAssociated)
		{
			if (remove)
			{
				if (controlAssociated != null)
				{
					controlAssociated.LocationChanged -= new EventHandler(TouchScreenExtension.AssociatedControlLocationChanged);
					controlAssociated.SizeChanged     -= new EventHandler(TouchScreenExtension.AssociatedControlSizeChanged);
					controlAssociated.VisibleChanged  -= new EventHandler(TouchScreenExtension.AssociatedControlVisibleChanged);
					controlAssociated.GotFocus        -= new EventHandler(TouchScreenExtension.AssociatedControlGotFocus);
					if (controlAssociated is NumericUpDown && controlAssociated.HasChildren)
					{
						foreach (Control controlChild in controlAssociated.Controls)
						{
							controlChild.MouseEnter -= new EventHandler(TouchScreenExtension.AssociatedControlMouseEnter);
							controlChild.MouseLeave -= new EventHandler(TouchScreenExtension.AssociatedControlMouseLeave);
							controlChild.GotFocus   -= new EventHandler(TouchScreenExtension.AssociatedControlGotFocus);
						}
					}
				}
			}
			else if (controlAssociated != null)
			{
				// Detaching first means repeated registration of the same control leaves one
				// handler of each kind.
				AddRemoveEventHandler_ControlAssociated(true, controlAssociated);
				controlAssociated.LocationChanged += new EventHandler(TouchScreenExtension.AssociatedControlLocationChanged);
				controlAssociated.SizeChanged     += new EventHandler(TouchScreenExtension.AssociatedControlSizeChanged);
				controlAssociated.VisibleChanged  += new EventHandler(TouchScreenExtension.AssociatedControlVisibleChanged);
				controlAssociated.GotFocus        += new EventHandler(TouchScreenExtension.AssociatedControlGotFocus);
				controlAssociated.Disposed        += new EventHandler(AssociatedControlDisposed);
				if (controlAssociated is NumericUpDown && controlAssociated.HasChildren)
				{
					foreach (Control controlChild in controlAssociated.Controls)
					{
						controlChild.MouseEnter += new EventHandler(TouchScreenExtension.AssociatedControlMouseEnter);
						controlChild.MouseLeave += new EventHandler(TouchScreenExtension.AssociatedControlMouseLeave);
						// Under Mono the focus goes to the text box inside, not to the NumericUpDown.
						controlChild.GotFocus   += new EventHandler(TouchScreenExtension.AssociatedControlGotFocus);
						controlChild.Disposed        += new EventHandler(AssociatedControlDisposed);
					}
				}
			}
		}

		/// <summary>
		/// Called when a registered control is disposed; passing true as the last argument also
		/// runs Remove, so row heights are restored and children are unregistered.
		/// </summary>
		private static void AssociatedControlDisposed(object sender, EventArgs e)
		{
			ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(sender, false);
			AssociatedControlRemoveOrDisposed((Component) sender, TouchScreenItemWrapperFactory.GetItem((Control)sender, false), true);
			TouchScreenItemWrapperFactory.RemoveItem(itemWrapper);
		}
		/// <summary>
		/// Detaches the associated control or item from its touch screen control.
		/// </summary>
		/// <param name="control"></param>
		/// <param name="iWrapper"></param>
		/// <param name="fromDispose"></param>
		private static void AssociatedControlRemoveOrDisposed(Component control, ITouchScreenItemWrapper iWrapper, bool fromDispose)
		{
			// Central cleanup for Remove, RemoveOverlay, the private Add and the Disposed handler.
			// It drops the wrapper from both maps and the tab list, disposes a cached pad nobody
			// uses any more, clears the current selection if it pointed here, and detaches control
			// events and any overlay holder.
			if (control == null && iWrapper == null)
			{
				return;
			}
			// The caller's wrapper is preferred; otherwise it is looked up from the control.
			ITouchScreenItemWrapper itemWrapper = iWrapper != null ? iWrapper : TouchScreenItemWrapperFactory.GetItem(control, false);
			if (itemWrapper != null)
			{
				itemWrapper.RemoveMouseEnterEventHandler(new EventHandler(TouchScreenExtension.AssociatedControlMouseEnter));
				itemWrapper.RemoveMouseLeaveEventHandler(new EventHandler(TouchScreenExtension.AssociatedControlMouseLeave));
				if (_associatedTouchScreenA.ContainsKey(itemWrapper))
				{
					Control controlTouchScreenOld = _associatedTouchScreenA[itemWrapper];
					_associatedTouchScreenA.Remove(itemWrapper);
					string tabOrder = string.Empty;
					// The tab list is keyed by path, so the key is found by scanning for the
					// wrapper; the loop stops at the first match.
					foreach (string tabOrderKey in _sortedAssociatedTouchScreenA.Keys)
					{
						if (_sortedAssociatedTouchScreenA[tabOrderKey] == itemWrapper)
						{
							tabOrder = tabOrderKey;
						}
						if (!string.IsNullOrEmpty(tabOrder))
						{
							break;
						}
					}
					if (!string.IsNullOrEmpty(tabOrder) && _sortedAssociatedTouchScreenA.ContainsKey(tabOrder))
					{
						_sortedAssociatedTouchScreenA.Remove(tabOrder);
					}
					
					if (control is Control)
					{
						if (_associatedTouchScreenB.ContainsKey((Control)control))
						{
							_associatedTouchScreenB.Remove((Control)control);
						}
					}
					TouchScreenItemWrapperFactory.RemoveItem(itemWrapper);
					// A pad is disposed only when no other item in either map still uses it and it
					// is one of the cached pads; pads passed in by callers, such as the one
					// embedded by AddOverlay, are left to them.
					if (controlTouchScreenOld != null && !_associatedTouchScreenA.ContainsValue(controlTouchScreenOld) && !_associatedTouchScreenB.ContainsValue(controlTouchScreenOld))
					{
						if (controlTouchScreenOld == _padKeyboard || controlTouchScreenOld == _padNumericKeyboard || controlTouchScreenOld == _padDateTimePicker || controlTouchScreenOld == _padItemPicker || controlTouchScreenOld == _padGrid || controlTouchScreenOld == _padTreeView || controlTouchScreenOld == _padMenuItemPicker || controlTouchScreenOld == _padValueEntry || controlTouchScreenOld == _padScrolling || controlTouchScreenOld == _padList)
						{
							controlTouchScreenOld.Hide();
							controlTouchScreenOld.Dispose();
						}
					}
					// If the pad being released is the one on screen, it stops feeding its control
					// and is no longer current.
					if (controlTouchScreenOld != null && controlTouchScreenOld == _controlTouchScreen)
					{
						if (_controlTouchScreen is ITouchScreenControl)
						{
							((ITouchScreenControl)_controlTouchScreen).ControlToBeFed = null;
						}
						ManageCurrentTouchScreenControl(null);
					}
					if (itemWrapper != null && itemWrapper == _itemWrapper)
					{
						_itemWrapper = null;
					}
				}
			}
			// Disposed is unhooked for any component, including tool strip items that never had it
			// attached.
			if (control != null)
			{
				control.Disposed -= new EventHandler(AssociatedControlDisposed);
			}
			if (control is Control)
			{
				Control controlAssociated = control as Control;
				AddRemoveEventHandler_ControlAssociated(true, controlAssociated);
				if (fromDispose)
				{
					TouchScreenExtension.Remove(controlAssociated);
				}
				// An overlay holder created by AddOverlay is taken out of the parent, unhooked and
				// disposed along with the registration.
				if (controlAssociated != null && _controlAddOverlayActionPadGui.ContainsKey(controlAssociated))
				{
					ActionPadGui actionPadGui = _controlAddOverlayActionPadGui[controlAssociated];
					if (controlAssociated.Parent != null && controlAssociated.Parent.Controls.Contains(actionPadGui))
					{
						controlAssociated.Parent.Controls.Remove(actionPadGui);
					}
					_controlAddOverlayActionPadGui.Remove(controlAssociated);
					AddRemoveEventHandler_ControlAssociated(true, actionPadGui);
					actionPadGui.Hide();
					actionPadGui.Disposed -= new EventHandler(AssociatedControlDisposed);
					actionPadGui.Dispose();
				}
				// Clearing the positioning control makes AlignTouchscreenExtensionDefault return
				// without moving the popup.
				if (control == _controlScreen)
				{
					_controlScreen = null;
				}
			}
		}

		/// <summary>
		/// Removes the overlay.
		/// </summary>
		/// <param name="controlAssociated"></param>
		public static void RemoveOverlay(Control controlAssociated)
		{
			ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(controlAssociated, false);
			AssociatedControlRemoveOrDisposed(controlAssociated, itemWrapper, false);
			TouchScreenItemWrapperFactory.RemoveItem(itemWrapper);
		}
		#endregion

		#region EventHandler
		/// <summary>
		/// Pointer position saved before AssociatedControlMouseEnter moves the pointer above the
		/// item; Point.Empty means no restore is pending.
		/// </summary>
		private static Point _locationMouse;
		private static ToolStripItem _toolStripItemToSelect;

		/// <summary>
		/// Depth-first search returning the first ComboBox at or below the control, or null;
		/// ShowTouchScreenExtension uses it to reach the combo box inside a OneToOneRelation.
		/// </summary>
		private static ComboBox GetComboBox(Control control)
		{
			if (control is ComboBox)
			{
				return (ComboBox)control;
			}
			foreach (Control controlChild in control.Controls)
			{
				ComboBox comboBoxChild = GetComboBox(controlChild);
				if (comboBoxChild != null)
				{
					return comboBoxChild;
				}
			}
			return null;
		}

		/// <summary>
		/// Handles the size change of the associated control.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void AssociatedControlSizeChanged(object sender, EventArgs e)
		{
			// Keeps whatever currently holds the pad the size of the item; in overlay mode that
			// holder is the ActionPadGui.
			ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(sender);
			if (_associatedTouchScreenA.ContainsKey(itemWrapper) && _associatedTouchScreenA[itemWrapper].Parent != null)
			{
				_associatedTouchScreenA[itemWrapper].Parent.Size = itemWrapper.Size;
			}
		}
		/// <summary>
		/// Handles the location change of the associated control.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void AssociatedControlLocationChanged(object sender, EventArgs e)
		{
			// Moves the pad's holder along with the item, as for the size handler.
			ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(sender);
			if (_associatedTouchScreenA.ContainsKey(itemWrapper) && _associatedTouchScreenA[itemWrapper].Parent != null)
			{
				_associatedTouchScreenA[itemWrapper].Parent.Location = itemWrapper.Location;
			}
		}
		/// <summary>
		/// Handles the visibility change of the associated control.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void AssociatedControlVisibleChanged(object sender, EventArgs e)
		{
			// The pad and its holder follow the item's visibility, so hiding a control also hides
			// its embedded overlay.
			ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(sender);
			if (_associatedTouchScreenA.ContainsKey(itemWrapper))
			{
				_associatedTouchScreenA[itemWrapper].Visible = itemWrapper.Visible;
				if (_associatedTouchScreenA[itemWrapper].Parent != null)
				{
					_associatedTouchScreenA[itemWrapper].Parent.Visible = itemWrapper.Visible;
				}
			}
		}

		/// <summary>
		/// Determines if execute show on focus .
		/// </summary>
		private static bool _executeShowOnFocus = true;
		/// <summary>
		/// Handles the focus gain of the associated control.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void AssociatedControlGotFocus(object sender, EventArgs e)
		{
			// ShowTouchScreenExtension calls Focus on the item, which raises GotFocus again; the
			// flag makes that nested call return at once.
			if (_executeShowOnFocus)
			{
				// Backup to avoid infinite loop.
				_executeShowOnFocus = false;

				if (TouchScreenExtension.ShowOnFocus)
				{
					// The inner text box of a NumericUpDown receives focus itself, so it is
					// replaced by the NumericUpDown, which holds the registration.
					Control controlFocused = sender as Control;
					// The text box inside a NumericUpDown stands for it.
					if (controlFocused != null && controlFocused.Parent is NumericUpDown)
					{
						controlFocused = controlFocused.Parent;
					}
					ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(controlFocused);
					// A second pad wins on focus, so an editable combo box opens its item picker
					// when focused and its keyboard only through a click on the overlay's left
					// part.
					Control controlSelected = _associatedTouchScreenB.ContainsKey(controlFocused) ? _associatedTouchScreenB[controlFocused] : _associatedTouchScreenA[itemWrapper];
					// Showing the same item with the same pad again would close it, so focus only
					// shows a pad when something differs from what is already up.
					if (itemWrapper != _itemWrapper || controlSelected != _controlTouchScreen)
					{
						ManageCurrentTouchScreenControl(null);
						ShowTouchScreenExtension(itemWrapper, controlSelected);
					}
				}

				// Restore.
				_executeShowOnFocus = true;
			}
		}
		/// <summary>
		/// Handles the focus loss of the associated control.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void AssociatedControlLostFocus(object sender, EventArgs e)
		{
			// Hides the popup when focus leaves the item completely and the form now active is
			// either the item's own form or one that is not tracked, so tapping the popup or a
			// tracked form does not close it.
			if (_form != null && sender is Control && !((Control)sender).ContainsFocus)
			{
				if (Form.ActiveForm == _activeForm || !_formsTracked.Contains(Form.ActiveForm))
				{
					_form.Hide();
				}
			}
		}

		/// <summary>
		/// The overlay panel.
		/// </summary>
		private static OverlayPanel _panelOverlay;
		/// <summary>
		/// Disposes the current overlay panel after detaching its handlers; a panel already
		/// disposed is skipped.
		/// </summary>
		private static void RemoveOverlayPanel()
		{
			if (_panelOverlay != null && !_panelOverlay.Disposing && !_panelOverlay.IsDisposed)
			{
				_panelOverlay.MouseLeave -= new EventHandler(OverlayPanelMouseLeave);
				_panelOverlay.MouseClick -= new MouseEventHandler(OverlayPanelMouseClick);
				_panelOverlay.Dispose();
				_panelOverlay = null;
			}
		}
		/// <summary>
		/// Disposes every control named OverlayPanel anywhere in the form, so a stale overlay does
		/// not remain once a new one is laid.
		/// </summary>
		private static void CheckOverlayPanels(Control control)
		{
			if (control.Name == "OverlayPanel")
			{
				_panelOverlay = control as OverlayPanel; // We own only this panel.
				RemoveOverlayPanel();
			}
			foreach (Control controlChild in control.Controls)
			{
				CheckOverlayPanels(controlChild);
			}
		}
		/// <summary>
		/// Handles the mouse entering the associated control.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void AssociatedControlMouseEnter(object sender, EventArgs e)
		{
			Trace("AssociatedControlMouseEnter - begin", ++_indentation);
			// X11 tells the item of the pointer crossing between it and the overlay laid over it:
			// while an overlay lies under the pointer, no other is laid (each would put the
			// pointer above the item again, without end).
			if (_panelOverlay != null && !_panelOverlay.IsDisposed && _panelOverlay.Parent != null && _panelOverlay.Bounds.Contains(_panelOverlay.Parent.PointToClient(Cursor.Position)))
			{
				Trace("AssociatedControlMouseEnter - end", _indentation--);
				return;
			}
			if (sender is Control)
			{
				Control control = (Control)sender;
				// Clears stale overlays from the item's form before laying a new one.
				CheckOverlayPanels(control.FindForm());
			}
			ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(sender);
			// The inner parts of a NumericUpDown raise MouseEnter but are not registered, so the
			// parent's wrapper is used.
			if (!_associatedTouchScreenA.ContainsKey(itemWrapper) && sender is Control)
			{
				Control control = (Control)sender;
				itemWrapper = TouchScreenItemWrapperFactory.GetItem(control.Parent);
			}
			// With no popup showing, the current pad is cleared, so the next click counts as a new
			// selection instead of closing the previous one.
			if (_form == null || (_form != null && !_form.Visible))
			{
				ManageCurrentTouchScreenControl(null);
			}
			_panelOverlay = new OverlayPanel();
			_panelOverlay.Name = "OverlayPanel";
			// The click handler reads the wrapper back from Tag.
			_panelOverlay.Tag = itemWrapper;
			_panelOverlay.Location = itemWrapper.Location;
			_panelOverlay.Size = itemWrapper.Size;
			object itemPicked = TouchScreenItemWrapperFactory.GetItemKey(itemWrapper);
			_toolStripItemToSelect = itemPicked is ToolStripItem ? (ToolStripItem)itemPicked : null;
			Control controlPicked = itemPicked as Control;
			// For list-like controls whose pad is already open, clicks are passed through to the
			// control so rows can be picked directly.
			_panelOverlay.RouteMouse = (controlPicked is Grid || controlPicked is TreeView || controlPicked is ListBox || controlPicked is ListView) && _itemWrapper == itemWrapper;
			_panelOverlay.MouseLeave += new EventHandler(OverlayPanelMouseLeave);
			_panelOverlay.MouseClick += new MouseEventHandler(OverlayPanelMouseClick);
			// A tool strip item's bounds are relative to its strip, so the overlay is shifted by
			// the strip's position and added to the strip's parent.
			if (itemWrapper.Parent is ToolStrip)
			{
				_panelOverlay.Left += itemWrapper.Parent.Left;
				_panelOverlay.Top += itemWrapper.Parent.Top;
				itemWrapper.Parent.Parent.Controls.Add(_panelOverlay);
			}
			else
			{
				Control controlParent = itemWrapper.Parent;
				// For items in a MandatoryPanel or TabControl, the overlay goes into the
				// grandparent, converting the position through screen coordinates; an item at
				// (5,5) in a panel at (10,20) ends at about (15,25), apart from borders.
				if (controlParent is MandatoryPanel || controlParent is TabControl)
				{
					Point p = controlParent.PointToScreen(_panelOverlay.Location);
					controlParent = controlParent.Parent;
					_panelOverlay.Location = controlParent.PointToClient(p);
				}
				controlParent.Controls.Add(_panelOverlay);
			}
			// The pointer is moved to one pixel above the item and its position saved; pointer at
			// (300,410) with the item's top at screen Y 400 goes to (300,399), and
			// AssociatedControlMouseLeave moves it back.
			if (!_panelOverlay.RouteMouse && controlPicked != null)
			{
				_locationMouse = Cursor.Position;
				Point position = Cursor.Position;
				Cursor.Position = new Point(position.X, itemWrapper.PointToScreen(Point.Empty).Y - 1);
			}
			_panelOverlay.BringToFront();
			Trace("AssociatedControlMouseEnter - end", _indentation--);
		}
		/// <summary>
		/// Handles the mouse leaving the associated control.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void AssociatedControlMouseLeave(object sender, EventArgs e)
		{
			Trace("AssociatedControlMouseLeave - begin", ++_indentation);
			// The saved pointer position is restored once and then cleared, which also tells
			// OverlayPanelMouseLeave that no move is pending.
			if (!_locationMouse.IsEmpty)
			{
				Cursor.Position = _locationMouse;
				_locationMouse = Point.Empty;
			}
			// A tool strip item under the overlay gets its selection back once the pointer
			// returns.
			if (_toolStripItemToSelect != null)
			{
				_toolStripItemToSelect.Select();
			}
			Trace("AssociatedControlMouseLeave - end", _indentation--);
		}
		#endregion

		#region ShowTouchScreenExtension
		/// <summary>
		/// Pad currently shown in the popup; compared with the requested pad to tell a new
		/// selection from a repeated one.
		/// </summary>
		private static Control _controlTouchScreen;
		/// <summary>
		/// Item the popup currently serves; read by the alignment code and by SelectNext to find
		/// the current position.
		/// </summary>
		private static ITouchScreenItemWrapper _itemWrapper;
		/// <summary>
		/// Control that positions the popup and whose LostFocus closes it; for tool strip items
		/// this is the owning strip.
		/// </summary>
		private static Control _controlScreen;
		/// <summary>
		/// Control that currently carries the LostFocus handler, so it can be unhooked when the
		/// popup's visibility changes.
		/// </summary>
		private static Control _controlLostFocusEvent;
		/// <summary>
		/// Forms whose activation does not close the popup: the item's form, the popup itself and
		/// any added through AddFormToBeTracked.
		/// </summary>
		private static List<Form> _formsTracked = new List<Form>();

		/// <summary>
		/// Shows the specified touch screen.
		/// </summary>
		/// <param name="controlAssociated"></param>
		public static void ShowTouchScreenExtension(Control controlAssociated)
		{
			// Disabled controls are ignored; a OneToOneRelation is replaced by the combo box
			// inside it.
			if (controlAssociated != null && controlAssociated.Enabled)
			{
				if (controlAssociated is OneToOneRelation)
				{
					controlAssociated = GetComboBox(controlAssociated);
				}
				ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(controlAssociated);
				if (itemWrapper != null && itemWrapper.Enabled)
				{
					// Clearing the current pad first makes the private overload always treat this
					// as a new selection, so this public call opens a pad and never closes one.
					ManageCurrentTouchScreenControl(null);
					ShowTouchScreenExtension(itemWrapper, _associatedTouchScreenB.ContainsKey(controlAssociated) ? _associatedTouchScreenB[controlAssociated] : _associatedTouchScreenA[itemWrapper]);
				}
			}
		}
		/// <summary>
		/// Shows the specified touch screen.
		/// </summary>
		/// <param name="toolStripItem"></param>
		public static void ShowTouchScreenExtension(ToolStripItem toolStripItem)
		{
			// Items that cannot be selected are ignored; as with controls, the current pad is
			// cleared so the call always opens.
			if (toolStripItem != null && toolStripItem.CanSelect)
			{
				ITouchScreenItemWrapper itemWrapper = TouchScreenItemWrapperFactory.GetItem(toolStripItem);
				if (itemWrapper != null && itemWrapper.Enabled)
				{
					ManageCurrentTouchScreenControl(null);
					ShowTouchScreenExtension(itemWrapper, _associatedTouchScreenA[itemWrapper]);
				}
			}
		}

		/// <summary>
		/// Shows the specified touch screen.
		/// </summary>
		/// <param name="itemWrapper"></param>
		/// <param name="controlTouchScreen"></param>
		private static void ShowTouchScreenExtension(ITouchScreenItemWrapper itemWrapper, Control controlTouchScreen)
		{
			// Opens the pad for the item, or closes it when the same item and pad are already
			// current; the overlay click relies on that to toggle.
			Trace("ShowTouchScreenExtension - begin", ++_indentation);

			// Any visible popup is hidden first; its wrapper is kept so the comparison below still
			// sees the current selection.
			if (_form != null && _form.Visible)
			{
				HideExtensionFormPreservingItemWrapper();
			}

			if (_controlTouchScreen != controlTouchScreen || _itemWrapper != itemWrapper)
			{
				_formsTracked.Clear();
				Control control = TouchScreenItemWrapperFactory.GetItemKey(itemWrapper) as Control;
				if (control == null)
				{
					// Tool strip items cannot take focus, so their owning strip is focused and
					// used for positioning.
					control = ((ToolStripItem)TouchScreenItemWrapperFactory.GetItemKey(itemWrapper)).Owner;
				}
				// Inside a filter dialog, focus no longer opens pads; this switches ShowOnFocus
				// off globally.
				if (control.Parent is FilterDialogBase)
				{
					ShowOnFocus = false;
				}
				control.Focus();
				// If the control refuses focus, for example because it is disabled or hidden, no
				// window is shown. (Under Mono a NumericUpDown gives the focus to its text box.)
				if (!control.ContainsFocus)
				{
					return;
				}
				// A fresh popup form is made for each selection; registering it disposes the
				// previous one and moves the shared side bar into it.
				NoActivationForm formNew = new NoActivationForm();
				formNew.Name = "TouchScreenExtensionNoActivationForm";
				AddRemoveEventHandler_Form(false, formNew);

				ManageCurrentTouchScreenControl(controlTouchScreen);
				_itemWrapper = itemWrapper;

				// The previous item's form is unhooked before the new one is hooked below.
				AddRemoveEventHandler_ActiveForm(false, null);
				ITouchScreenControl iTouchScreenControl = controlTouchScreen as ITouchScreenControl;
				object itemPicked = TouchScreenItemWrapperFactory.GetItemKey(itemWrapper);
				// Pads implementing ITouchScreenControl receive the control to type into; tool
				// strip items are not controls, so they pass null.
				if (iTouchScreenControl != null)
				{
					iTouchScreenControl.ControlToBeFed = itemPicked as Control;
				}
				else if (controlTouchScreen is MenuItemPickerPad)
				{
					((ToolStripItem)itemPicked).Select();
					ToolStripDropDownItem toolStripDropDownItem = (ToolStripDropDownItem)itemPicked;
					// A drop-down with more than one entry is shown in the menu item picker; a
					// drop-down with one or none is clicked at once and no popup appears.
					if (toolStripDropDownItem.DropDownItems != null && toolStripDropDownItem.DropDownItems.Count > 1)
					{
						((MenuItemPickerPad)controlTouchScreen).ToolStripDropDownItem = toolStripDropDownItem;
					}
					else
					{
						toolStripDropDownItem.PerformClick();
						return;
					}
				}

				_controlScreen = control;
				// The side bar takes the pad, then SideBarSizeChanged sizes the popup to the side
				// bar and places it next to the item.
				AddRemoveEventHandler_SideBarTouchscreenControl(false, controlTouchScreen);
				SideBarSizeChanged(_sideBar, EventArgs.Empty);
				// Moving, resizing or closing the item's form will hide the popup.
				AddRemoveEventHandler_ActiveForm(false, itemWrapper.FindForm);

				_formsTracked.Add(_activeForm);
				_formsTracked.Add(_form);

				// Drops cached culture and regional data so the next formatting reads the current
				// system settings.
				global::System.Windows.Forms.Application.CurrentCulture.ClearCachedData();

				if (_form != null)
				{
					_form.Show();
				}
			}

			else // Start - UnSelect if control selected clicked once more
			{
				// Same item and pad as before: the selection is cleared and the already hidden
				// popup stays closed.
				_itemWrapper = null;
				_controlScreen = null;
				if (_controlTouchScreen is ITouchScreenControl)
				{
					((ITouchScreenControl)_controlTouchScreen).ControlToBeFed = null;
				}
				ManageCurrentTouchScreenControl(null);
			}

			Trace("ShowTouchScreenExtension - end", _indentation--);
		}

		#region HelperForm
		/// <summary>
		/// The popup form; at most one is held, and the previous one is disposed when a new one is
		/// registered.
		/// </summary>
		private static NoActivationForm _form;
		private static void AddRemoveEventHandler_Form(bool remove, NoActivationForm newForm)
		{
			if (remove)
			{
				if (_form != null)
				{
					// The side bar is taken out before the form is disposed, because disposing a
					// form disposes its child controls and the side bar is reused by the next
					// popup.
					if (_sideBar != null && _form.Controls.Contains(_sideBar))
					{
						_form.Controls.Remove(_sideBar);
					}
					AddRemoveEventHandler_SideBarTouchscreenControl(true, null);
					_form.VisibleChanged -= new EventHandler(FormVisibleChanged);
					_form.Hide();
					_form.Dispose();
					_form = null;
				}
			}
			else
			{
				if (_form != null)
				{
					// An existing popup is torn down before the new one is adopted.
					AddRemoveEventHandler_Form(true, null);
				}
				if (newForm != null)
				{
					_form = newForm;
					_form.VisibleChanged += new EventHandler(FormVisibleChanged);
					AddRemoveEventHandler_SideBarTouchscreenControl(false, null);
					if (_sideBar != null)
					{
						_form.Controls.Add(_sideBar);
					}
				}
			}
		}

		/// <summary>
		/// The item's form, hooked so moving, resizing or closing it hides the popup; FormClosed
		/// unhooks it.
		/// </summary>
		private static Form _activeForm;
		private static void AddRemoveEventHandler_ActiveForm(bool remove, Form newForm)
		{
			if (remove)
			{
				if (_activeForm != null)
				{
					_activeForm.FormClosed   -= new FormClosedEventHandler(FormClosed);
					_activeForm.FormClosing  -= new FormClosingEventHandler(FormClosing);
					_activeForm.SizeChanged  -= new EventHandler(FormSizeChanged);
					_activeForm.Move         -= new EventHandler(FormMove);
					_activeForm = null;
				}
			}
			else
			{
				if (_activeForm != null)
				{
					AddRemoveEventHandler_ActiveForm(true, null);
				}
				if (newForm != null)
				{
					_activeForm = newForm;
					_activeForm.FormClosed   += new FormClosedEventHandler(FormClosed);
					_activeForm.FormClosing  += new FormClosingEventHandler(FormClosing);
					_activeForm.SizeChanged  += new EventHandler(FormSizeChanged);
					_activeForm.Move         += new EventHandler(FormMove);
				}
			}
		}

		/// <summary>
		/// Created once and reused by every popup; ShowEscape is read from SideBarEscape only at
		/// creation, so later changes to SideBarEscape do not reach it.
		/// </summary>
		private static SideBar _sideBar;
		private static void AddRemoveEventHandler_SideBarTouchscreenControl(bool remove, Control newTouchscreenControl)
		{
			if (remove)
			{
				if (_sideBar != null && _sideBar.TouchscreenControl != null)
				{
					_sideBar.TouchscreenControl = null;
				}
			}
			else
			{
				if (_sideBar != null)
				{
					AddRemoveEventHandler_SideBarTouchscreenControl(true, null);
				}
				else
				{
					_sideBar          = new SideBar();
					_sideBar.ShowEscape = SideBarEscape;
					_sideBar.SizeChanged += new EventHandler(SideBarSizeChanged);
				}
				_sideBar.TouchscreenControl = newTouchscreenControl;
			}
		}

		private static void ManageCurrentTouchScreenControl(Control newTouchScreen)
		{
			// Clearing the current pad detaches a multi-entry drop-down from the menu item picker,
			// so it does not keep referring to it.
			if (newTouchScreen == null && _controlTouchScreen is MenuItemPickerPad)
			{
				MenuItemPickerPad menuItemPickerPad = (MenuItemPickerPad)_controlTouchScreen;
				if (menuItemPickerPad.ToolStripDropDownItem != null && menuItemPickerPad.ToolStripDropDownItem.DropDownItems != null && menuItemPickerPad.ToolStripDropDownItem.DropDownItems.Count > 1)
				{
					((MenuItemPickerPad)_controlTouchScreen).ToolStripDropDownItem = null;
				}
			}
			_controlTouchScreen = newTouchScreen;
		}

		/// <summary>
		/// Handles the size change of the side bar.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void SideBarSizeChanged(object sender, EventArgs e)
		{
			// The popup's client area follows the side bar's size; the pad then places it either
			// by its own rule or by the default alignment.
			SideBar sideBar = (SideBar)sender;
			if (sideBar != null)
			{
				if (_form != null)
				{
					_form.ClientSize = sideBar.Size;
				}
				ITouchScreenControl iTouchScreenControl = sideBar.TouchscreenControl as ITouchScreenControl;
				if (iTouchScreenControl != null && iTouchScreenControl.CustomLocation)
				{
					iTouchScreenControl.ApplyCustomLocation();
				}
				else
				{
					AlignTouchscreenExtensionDefault();
				}
			}
		}

		/// <summary>
		/// Handles the move of the active form.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void FormMove(object sender, EventArgs e)
		{
			// Any move of the item's form hides the popup rather than dragging it along.
			if (_form != null)
			{
				_form.Hide();
			}
		}

		internal static void AlignTouchscreenExtensionDefault()
		{
			// Does nothing without a live positioning control, current item or popup.
			if (_controlScreen == null || _controlScreen.IsDisposed || _itemWrapper == null || _form == null || _form.IsDisposed)
			{
				return;
			}

			ITouchScreenItemWrapper itemWrapper = _itemWrapper;
			Form form = _form;
			Rectangle workingArea = global::System.Windows.Forms.Screen.FromControl(_controlScreen).WorkingArea;
			Point point = itemWrapper.PointToScreen(Point.Empty);
			// Despite its name, heightForUpperLocation is the room below the item down to the
			// bottom of the working area, and heightForLowerLocation is the room above it measured
			// from screen Y 0.
			int heightForUpperLocation = workingArea.Bottom - itemWrapper.Height - point.Y;
			int heightForLowerLocation = point.Y;
			// Below if it fits, otherwise above if it fits, otherwise pinned to whichever screen
			// edge has more room. With the working area bottom at 1040, an item at Y 900 and 30
			// high, and a 300-high popup, the 110 pixels below are too few, so it goes above at Y
			// 600.
			if (form.Height <= heightForUpperLocation)
			{
				// Horizontally centred on the item: for an item 100 wide and a popup 400 wide the
				// offset is -150.
				form.Location = itemWrapper.PointToScreen(new Point((itemWrapper.Width - form.Width) / 2, itemWrapper.Height));
			}
			else if (_form.Height <= heightForLowerLocation)
			{
				form.Location = itemWrapper.PointToScreen(new Point((itemWrapper.Width - form.Width) / 2, -form.Height));
			}
			else if (heightForUpperLocation >= heightForLowerLocation)
			{
				form.Location = new Point(itemWrapper.PointToScreen(new Point((itemWrapper.Width - form.Width) / 2, 0)).X, workingArea.Bottom - form.Height);
			}
			else
			{
				form.Location = new Point(itemWrapper.PointToScreen(new Point((itemWrapper.Width - form.Width) / 2, 0)).X, 0);
			}

			// Then pushed back inside the working area horizontally, from the left edge first.
			if (form.Left < workingArea.Left)
			{
				form.Left = workingArea.Left;
			}
			else if (form.Right > workingArea.Right)
			{
				form.Left -= form.Right - workingArea.Right;
			}
		}

		/// <summary>
		/// Puts the pad's form to the right of the fed control with their bottoms level; for a 120
		/// by 30 control at screen (500,300) and a 200-high form it goes to (620,130), then shifts
		/// left if past the working area's right edge.
		/// </summary>
		internal static void AlignTouchscreenExtensionFormBottomRightOutside(ITouchScreenControl iTouchScreenControl)
		{
			if (iTouchScreenControl is Control && iTouchScreenControl.CustomLocation && iTouchScreenControl.ControlToBeFed != null)
			{
				Form form = ((Control)iTouchScreenControl).FindForm();
				if (form != null)
				{
					form.Location = iTouchScreenControl.ControlToBeFed.PointToScreen(new Point(iTouchScreenControl.ControlToBeFed.Width, iTouchScreenControl.ControlToBeFed.Height - form.Height));
					Rectangle workingArea = global::System.Windows.Forms.Screen.FromControl(iTouchScreenControl.ControlToBeFed).WorkingArea;
					if (form.Right > workingArea.Right)
					{
						form.Left -= form.Right - workingArea.Right;
					}
				}
			}
		}

		/// <summary>
		/// Forms added here count like the popup in AssociatedControlLostFocus; the list is cleared
		/// on each new selection and whenever the popup hides.
		/// </summary>
		internal static void AddFormToBeTracked(Form formToBeTracked)
		{
			if (formToBeTracked != null && !_formsTracked.Contains(formToBeTracked))
			{
				_formsTracked.Add(formToBeTracked);
			}
		}
		/// <summary>
		/// Resizing the item's form hides the popup as well.
		/// </summary>
		private static void FormSizeChanged(object sender, EventArgs e)
		{
			if (_form != null)
			{
				_form.Hide();
			}
		}
		private static void FormClosing(object sender, FormClosingEventArgs e)
		{
			// Hides only when the close was not already cancelled by an earlier handler.
			if (!e.Cancel && _form != null)
			{
				_form.Hide();
			}
		}
		private static void FormClosed(object sender, FormClosedEventArgs e)
		{
			// Once the form has closed, its handlers are released and no active form remains.
			AddRemoveEventHandler_ActiveForm(true, null);
		}
		private static void HideExtensionFormPreservingItemWrapper()
		{
			Trace("HideExtensionFormPreservingItemWrapper - begin", ++_indentation);
			// Hiding raises FormVisibleChanged, which clears _itemWrapper and disposes the popup;
			// restoring the wrapper keeps the current selection for the toggle check and for
			// SelectNext. Callers check that _form is set first.
			ITouchScreenItemWrapper itemWrapperBackup = _itemWrapper;
			_form.Hide();
			_itemWrapper = itemWrapperBackup;
			Trace("HideExtensionFormPreservingItemWrapper - end", _indentation--);
		}
		private static void FormVisibleChanged(object sender, EventArgs e)
		{
			Trace("FormVisibleChanged - begin", ++_indentation);

			// The LostFocus hook is removed on every visibility change and attached again only
			// when the popup shows.
			if (_controlLostFocusEvent != null)
			{
				_controlLostFocusEvent.LostFocus -= new EventHandler(AssociatedControlLostFocus);
				_controlLostFocusEvent = null;
			}

			Form form = (Form)sender;
			if (!form.Visible)
			{
				// A hidden popup ends the selection; the current popup is disposed, while any
				// other form is emptied before closing so it does not dispose the pad or side bar
				// with it.
				_formsTracked.Clear();
				_itemWrapper = null;
				if (_form == form)
				{
					AddRemoveEventHandler_Form(true, null);
				}
				else
				{
					form.Controls.Clear();
					form.Close();
				}
			}
			else if (_controlScreen != null)
			{
				// While the popup is up, the item losing focus can close it through
				// AssociatedControlLostFocus.
				_controlLostFocusEvent = _controlScreen;
				_controlLostFocusEvent.LostFocus += new EventHandler(AssociatedControlLostFocus);
			}

			Trace("FormVisibleChanged - end", _indentation--);
		}
		#endregion
		#endregion

		#region OverlayEventHandler
		/// <summary>
		/// Handles the mouse click on the overlay panel.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void OverlayPanelMouseClick(object sender, MouseEventArgs e)
		{
			// Opens the pad for the item under the overlay, choosing the second pad when the click
			// falls in the right third of the control.
			OverlayPanel overlayPanel = (OverlayPanel)sender;
			ITouchScreenItemWrapper itemWrapper = overlayPanel.Tag as ITouchScreenItemWrapper;
			Control controlFocused = TouchScreenItemWrapperFactory.GetItemKey(itemWrapper) as Control;
			Control controlSelected = _associatedTouchScreenA[itemWrapper];
			// Integer arithmetic: for a control 150 wide the threshold is 150 * 2 / 3 = 100, so a
			// click at X 120 opens the second pad and one at X 50 the primary.
			if (controlFocused != null && _associatedTouchScreenB.ContainsKey(controlFocused) && e.X > controlFocused.Width * 2 / 3)
			{
				controlSelected = _associatedTouchScreenB[controlFocused];
			}
			if (controlFocused != null)
			{
				// After a click on a list-like control, later clicks on the overlay are passed
				// through so rows can be chosen.
				overlayPanel.RouteMouse = controlFocused is Grid || controlFocused is TreeView || controlFocused is ListBox || controlFocused is ListView;
			}
			ShowTouchScreenExtension(itemWrapper, controlSelected);

			if (overlayPanel.RouteMouse)
			{
				// Replays the click as a button-down and button-up through user32 mouse_event so
				// the control under the overlay also receives it.
				User32.mouse_event(MOUSEEVENTF_LEFTDOWN, (ulong)e.Location.X, (ulong)e.Location.Y, ZERO, ZERO);
				User32.mouse_event(MOUSEEVENTF_LEFTUP, (ulong)e.Location.X, (ulong)e.Location.Y, ZERO, ZERO);
			}
		}
		/// <summary>
		/// Passed as the last two arguments of mouse_event.
		/// </summary>
		private static ulong ZERO = 0;
		private const ulong MOUSEEVENTF_LEFTDOWN = 0x8002;
		private const ulong MOUSEEVENTF_LEFTUP = 0x8004;

		/// <summary>
		/// Handles the mouse leaving the overlay panel.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private static void OverlayPanelMouseLeave(object sender, EventArgs e)
		{
			Trace("OverlayPanelMouseLeave - begin", ++_indentation);
			// X11 tells the overlay of the pointer it is laid under, and of its leaving when the
			// pointer is put above the item: that leave, while the pointer is away or back over
			// the overlay, does not remove it.
			OverlayPanel overlayPanel = (OverlayPanel)sender;
			// The overlay survives the leave raised when the pointer is moved above the item, and
			// any leave while the pointer is still inside its bounds.
			if (!_locationMouse.IsEmpty || overlayPanel.ClientRectangle.Contains(overlayPanel.PointToClient(Cursor.Position)))
			{
				Trace("OverlayPanelMouseLeave - kept", _indentation--);
				return;
			}
			RemoveOverlayPanel();
			Trace("OverlayPanelMouseLeave - end", _indentation--);
		}

		/// <summary>
		/// Selects the next.
		/// </summary>
		/// <param name="forward"></param>
		internal static void SelectNext(bool forward)
		{
			// Walks the tab-ordered items that are visible, enabled and on the active form,
			// skipping drop-downs with fewer than two entries because those would be clicked
			// rather than shown. previous ends as the first eligible item and next as the last,
			// used for wrapping around.
			ITouchScreenItemWrapper previous = null;
			ITouchScreenItemWrapper next = null;

			ITouchScreenItemWrapper oldPrevious = null;
			ITouchScreenItemWrapper currentPrevious = null;
			ITouchScreenItemWrapper currentNext = null;
			// For items A, B, C, D with B current, currentNext ends at C and oldPrevious at A, so
			// forward opens C and backward opens A. With A current, backward wraps to D; with D
			// current, forward wraps to A.
			foreach (ITouchScreenItemWrapper itemWrapper in _sortedAssociatedTouchScreenA.Values)
			{
				if (itemWrapper.Visible && itemWrapper.FindForm == _activeForm && itemWrapper.Enabled)
				{
					ToolStripDropDownItem toolStripDropDownItem = TouchScreenItemWrapperFactory.GetItemKey(itemWrapper) as ToolStripDropDownItem;
					if (toolStripDropDownItem == null || (toolStripDropDownItem.DropDownItems != null && toolStripDropDownItem.DropDownItems.Count >= 2))
					{
						if (previous == null)
						{
							previous = itemWrapper;
							oldPrevious = previous;
							currentPrevious = previous;
							currentNext = previous;
						}
						else if (currentPrevious != _itemWrapper)
						{
							oldPrevious = currentPrevious;
							currentPrevious = currentNext;
							currentNext = itemWrapper;
						}
						else
						{
							if (currentNext == currentPrevious)
							{
								currentNext = itemWrapper;
							}
						}
						next = itemWrapper;
					}
				}
			}
			// When the current item is the last one visited, the window has not moved past it, so
			// the item before it is taken from currentPrevious.
			if (currentNext == _itemWrapper)
			{
				oldPrevious = currentPrevious;
			}
			if (forward)
			{
				if (next == _itemWrapper)
				{
					ShowTouchScreenExtension(previous);
				}
				else
				{
					ShowTouchScreenExtension(currentNext);
				}
			}
			else
			{
				if (previous == _itemWrapper)
				{
					ShowTouchScreenExtension(next);
				}
				else
				{
					ShowTouchScreenExtension(oldPrevious);
				}
			}
		}

		/// <summary>
		/// Shows the specified i wrapper.
		/// </summary>
		/// <param name="iWrapper"></param>
		private static void ShowTouchScreenExtension(ITouchScreenItemWrapper iWrapper)
		{
			// Dispatches on the wrapped item's type to the public overloads, which clear the
			// current pad first so the target always opens.
			object toolStripItemOrControl = TouchScreenItemWrapperFactory.GetItemKey(iWrapper);
			if (toolStripItemOrControl is Control)
			{
				ShowTouchScreenExtension((Control)toolStripItemOrControl);
			}
			else if (toolStripItemOrControl is ToolStripItem)
			{
				ShowTouchScreenExtension((ToolStripItem)toolStripItemOrControl);
			}
		}
		#endregion
	}
}
