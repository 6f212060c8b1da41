/*
 * Wraps an ActionButton so a designer can read and change it through one object. Each property
 * setter compares the button's current value with the new one. Only when they differ does it hand
 * the property name, the old value and the new value to ModifyProperty, and then it raises that
 * property's change event. The setters never assign the wrapped button directly, so every edit
 * goes through ModifyProperty. User tag entries are edited only through the Add, Remove and Modify
 * methods, each of which also raises UserTagTableChanged and a save request. Clone builds a
 * separate ActionButton with the same values and wraps it in a new connector.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

using TorvoZo.Resources;
using TorvoZo.Windows.Forms;
using TorvoZo.Design.Properties;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
	/// <summary>
	/// Represents an ActionButton in the Designer.
	/// </summary>
	public class ActionButtonConnector : ControlConnector
	{
        #region Private access

        /// <summary>
        /// Loaded once per application domain from this assembly's resources under the key
        /// "ActionButton", and shared by every TypeDisplay that CreateTypeDisplay returns.
        /// </summary>
        private static readonly Icon icon = UniversalResourceAccessor.GetIcon(Assembly.GetExecutingAssembly(), "ActionButton");

        #endregion


        #region Private fields

        /// <summary>
        /// Each of these backing delegates belongs to one event declared below. It stays null until
        /// a handler is added, which is why every setter checks for null before invoking it.
        /// </summary>
        private EventHandler nameChanged;
        private EventHandler tabIndexChanged;
        private EventHandler pressedChanged;
        private EventHandler shadeChanged;
        private EventHandler blockedChanged;
        private EventHandler useBlockedChanged;
        private EventHandler predefinedSizeChanged;
        private EventHandler textImageRelationChanged;
        private EventHandler sizeChanged;
        private EventHandler locationChanged;
        private EventHandler anchorChanged;
        private EventHandler dockChanged;
        private EventHandler textChanged;
        private EventHandler textAlignChanged;
        private EventHandler toolTipTextChanged;
        private EventHandler fontChanged;
        private EventHandler foreColorChanged;
        private EventHandler backColorChanged;
        private EventHandler groupBackColorChanged;
        private EventHandler shortcutKeyChanged;
        private EventHandler displayShortcutKeyChanged;
        private EventHandler actionIdChanged;
        private EventHandler userTagTableChanged;
        private EventHandler imageChanged;
        private EventHandler imageAlignChanged;
        private EventHandler imageResourceKeyChanged;
        private EventHandler customImageSizeChanged;

        #endregion


        #region Constructors

        /// <summary>
        ///  Initializes a new empty instance of the ActionButtonConnector class.
        /// </summary>
		public ActionButtonConnector()
		{

		}

        /// <summary>
        ///  Initializes a new instance of the ActionButtonConnector class.
        /// </summary>
		/// <param name="button">An ActionButton</param>
		public ActionButtonConnector(ActionButton button)
			:base(button)
		{
		}

		#endregion


		#region Public properties

		/// <summary>
		/// Hides the base member with new. The as cast yields null when _control is null or is not
		/// an ActionButton, and every member below then throws a NullReferenceException on first
		/// access.
		/// </summary>
		private new ActionButton WrappedButton
		{
			get { return _control as ActionButton; }
		}

		#endregion


		#region Public methods

        /// <summary>
        ///  Clones this ActionButtonConnector.
        /// </summary>
        /// <returns></returns>
		public override object Clone()
		{
            // Copies the wrapped button property by property, so the clone is a separate control
            // and not a shared reference to the same button.
            ActionButton a = new ActionButton();
            // Clearing Site leaves the copy unattached to any designer site, whatever site the
            // source button has.
            a.Site = null;
            a.Name = WrappedButton.Name;
            a.Text = WrappedButton.Text;
            a.TextAlign = WrappedButton.TextAlign;
            a.Pressed = WrappedButton.Pressed;
            a.Shade = WrappedButton.Shade;
            a.Blocked = WrappedButton.Blocked;
            a.UseBlocked = WrappedButton.UseBlocked;
            a.PredefinedSize = WrappedButton.PredefinedSize;
            a.TextImageRelation = WrappedButton.TextImageRelation;
            a.Size = WrappedButton.Size;
            a.Location = WrappedButton.Location;
            a.Anchor = WrappedButton.Anchor;
            a.Dock = WrappedButton.Dock;
            a.TabIndex = WrappedButton.TabIndex;
            a.ToolTipText = WrappedButton.ToolTipText;
            a.Font = WrappedButton.Font;
            a.ForeColor = WrappedButton.ForeColor;
            a.BackColor = WrappedButton.BackColor;
            a.GroupBackColor = WrappedButton.GroupBackColor;
            a.Image = WrappedButton.Image;
            a.ImageAlign = WrappedButton.ImageAlign;
            a.ShortcutKey = WrappedButton.ShortcutKey;
            a.DisplayShortcutKey = WrappedButton.DisplayShortcutKey;
            a.ActionId = WrappedButton.ActionId;
            a.CustomImageSize = WrappedButton.CustomImageSize;
            a.ImageResourceKey = WrappedButton.ImageResourceKey;

			// The tag table is copied entry by entry so the clone owns its own StringDictionary;
			// editing one button's tags later does not change the other's. StringDictionary keys
			// are case-insensitive and enumerate in lower case, so "Color" comes back as "color".
			foreach(DictionaryEntry e in WrappedButton.UserTagTable)
			{
				a.UserTagTable.Add((string)e.Key, (string)e.Value);
			}
 
            // Returns a connector around the copy, so callers get the same kind of object they
            // cloned.
            return new ActionButtonConnector(a);
		}

        /// <summary>
        /// Returns a new TypeDisplay for the ActionButton.
        /// </summary>
        /// <returns></returns>
		public override TypeDisplay CreateTypeDisplay()
		{
			// Each text is fetched by passing a resource string and a lookup key to
			// Localization.GetText; one call supplies the display name and the next supplies the
			// definition.
			string typeDisplayName		= Localization.GetText(TorvoZo.Design.Properties.Resources.ActionButton,"ActionButtonConnector_ActionButton");
			string typeDisplayDefinition= Localization.GetText(TorvoZo.Design.Properties.Resources.ActionButton_Definition,"ActionButtonConnector_ActionButtonDefinition");
			
			// Combines the button type, both localized texts and the shared static icon.
			return new TypeDisplay(typeof(ActionButton),typeDisplayName,icon, typeDisplayDefinition);
		}

		#endregion


		#region Public events

		/// <summary>
		/// Custom accessors keep handlers in the private field so the setters can check for
		/// subscribers and invoke the field directly.
		/// </summary>
		public event EventHandler NameChanged
		{
			add { nameChanged += value; }
			remove { nameChanged -= value; }
		}

		public event EventHandler TabIndexChanged
		{
			add { tabIndexChanged += value; }
			remove { tabIndexChanged -= value; }
		}

		public event EventHandler PressedChanged
		{
			add { pressedChanged += value; }
			remove { pressedChanged -= value; }
		}

		public event EventHandler ShadeChanged
		{
			add { shadeChanged += value; }
			remove { shadeChanged -= value; }
		}

		public event EventHandler BlockedChanged
		{
			add { blockedChanged += value; }
			remove { blockedChanged -= value; }
		}

		public event EventHandler UseBlockedChanged
		{
			add { useBlockedChanged += value; }
			remove { useBlockedChanged -= value; }
		}

		public event EventHandler PredefinedSizeChanged
		{
			add { predefinedSizeChanged += value; }
			remove { predefinedSizeChanged -= value; }
		}

		public event EventHandler TextImageRelationChanged
		{
			add { textImageRelationChanged += value; }
			remove { textImageRelationChanged -= value; }
		}

		public event EventHandler SizeChanged
		{
			add { sizeChanged += value; }
			remove { sizeChanged -= value; }
		}

		public event EventHandler LocationChanged
		{
			add { locationChanged += value; }
			remove { locationChanged -= value; }
		}

		public event EventHandler AnchorChanged
		{
			add { anchorChanged += value; }
			remove { anchorChanged -= value; }
		}

		public event EventHandler DockChanged
		{
			add { dockChanged += value; }
			remove { dockChanged -= value; }
		}

		public event EventHandler TextChanged
		{
			add { textChanged += value; }
			remove { textChanged -= value; }
		}

		public event EventHandler TextAlignChanged
		{
			add { textAlignChanged += value; }
			remove { textAlignChanged -= value; }
		}

		public event EventHandler ToolTipTextChanged
		{
			add { toolTipTextChanged += value; }
			remove { toolTipTextChanged -= value; }
		}

		public event EventHandler FontChanged
		{
			add { fontChanged += value; }
			remove { fontChanged -= value; }
		}

		public event EventHandler ForeColorChanged
		{
			add { foreColorChanged += value; }
			remove { foreColorChanged -= value; }
		}

		public event EventHandler BackColorChanged
		{
			add { backColorChanged += value; }
			remove { backColorChanged -= value; }
		}

		public event EventHandler GroupBackColorChanged
		{
			add { groupBackColorChanged += value; }
			remove { groupBackColorChanged -= value; }
		}

		public event EventHandler ShortcutKeyChanged
		{
			add { shortcutKeyChanged += value; }
			remove { shortcutKeyChanged -= value; }
		}

		public event EventHandler DisplayShortcutKeyChanged
		{
			add { displayShortcutKeyChanged += value; }
			remove { displayShortcutKeyChanged -= value; }
		}

		public event EventHandler ActionIdChanged
		{
			add { actionIdChanged += value; }
			remove { actionIdChanged -= value; }
		}

		public event EventHandler UserTagTableChanged
		{
			add { userTagTableChanged += value; }
			remove { userTagTableChanged -= value; }
		}

        /// <summary>
        /// Fires the UserTagTableChanged event.
        /// </summary>
		/// <param name="args">An EventArgs object</param>
		protected virtual void OnUserTagTableChanged(EventArgs args)
		{
			// The null check skips the call when nothing is subscribed. Being virtual, this is the
			// one change event a subclass can intercept; the other events are invoked inline in
			// their setters.
			if(userTagTableChanged != null)
			{
				userTagTableChanged(this, args);
			}
		}

		public event EventHandler ImageChanged
		{
			add { imageChanged += value; }
			remove { imageChanged -= value; }
		}

		public event EventHandler ImageAlignChanged
		{
			add { imageAlignChanged += value; }
			remove { imageAlignChanged -= value; }
		}

		public event EventHandler ImageResourceKeyChanged
		{
			add { imageResourceKeyChanged += value; }
			remove { imageResourceKeyChanged -= value; }
		}

		public event EventHandler CustomImageSizeChanged
		{
			add { customImageSizeChanged += value; }
			remove { customImageSizeChanged -= value; }
		}
		#endregion


		#region Public DataBinding properties

        /// <summary>
        /// Get/sets the Name of the ActionButton.
        /// </summary>
		public string Name
		{
			get { return WrappedButton.Name; }
			set 
			{
				// String.Compare is case-sensitive and treats two nulls as equal. "Button1" to
				// "button1" therefore counts as a change, while null to null does not.
				if(String.Compare(WrappedButton.Name, value) != 0)
				{
					// The old value is read from the button before ModifyProperty runs, so the
					// name being replaced is the one recorded.
					ModifyProperty("Name", WrappedButton.Name, value);

					// Raised only when the value actually differed, and only after ModifyProperty
					// has been called.
					if(nameChanged != null)
					{
						nameChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the TabIndex of the ActionButton.
        /// </summary>
		public int TabIndex
		{
			get { return WrappedButton.TabIndex; }
			set 
			{
				// Assigning the same index, such as 3 to 3, gives CompareTo 0, so nothing is
				// recorded and no event fires.
				if(WrappedButton.TabIndex.CompareTo(value) != 0)
				{
					ModifyProperty("TabIndex", WrappedButton.TabIndex, value);

					if(tabIndexChanged != null)
					{
						tabIndexChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the Pressed property of the ActionButton.
        /// </summary>
		public bool Pressed
		{
			get { return WrappedButton.Pressed; }
			set 
			{
				// For bool, CompareTo orders false before true and returns 0 only when both are
				// equal. Repeated assignments of the same state are therefore ignored.
				if(WrappedButton.Pressed.CompareTo(value) != 0)
				{
					ModifyProperty("Pressed", WrappedButton.Pressed, value);

					if(pressedChanged != null)
					{
						pressedChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/set the shade property of the ActionButton.
        /// </summary>
		public bool Shade
		{
			get { return WrappedButton.Shade; }
			set 
			{
				if(WrappedButton.Shade.CompareTo(value) != 0)
				{
					ModifyProperty("Shade", WrappedButton.Shade, value);

					if(shadeChanged != null)
					{
						shadeChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the Blocked property of the ActionButton.
        /// </summary>
		public bool Blocked
		{
			get { return WrappedButton.Blocked; }
			set 
			{
				if(WrappedButton.Blocked.CompareTo(value) != 0)
				{
					ModifyProperty("Blocked", WrappedButton.Blocked, value);

					if(blockedChanged != null)
					{
						blockedChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the UseBlocked property of the ActionButton.
        /// </summary>
		public bool UseBlocked
		{
			get { return WrappedButton.UseBlocked; }
			set 
			{
				if(WrappedButton.UseBlocked.CompareTo(value) != 0)
				{
					ModifyProperty("UseBlocked", WrappedButton.UseBlocked, value);

					if(useBlockedChanged != null)
					{
						useBlockedChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the predefined size of the ActionButton.
        /// </summary>
		public ActionButton.SizeType PredefinedSize
		{
			get { return WrappedButton.PredefinedSize; }
			set 
			{
				// Enum CompareTo compares the underlying numeric values, so only a different
				// member counts as a change.
				if(WrappedButton.PredefinedSize.CompareTo(value) != 0)
				{
					ModifyProperty("PredefinedSize", WrappedButton.PredefinedSize, value);

					if(predefinedSizeChanged != null)
					{
						predefinedSizeChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the TextImageRelation property of the ActionButton.
        /// </summary>
		public TextImageRelation TextImageRelation
		{
			get { return WrappedButton.TextImageRelation; }
			set 
			{
				if(WrappedButton.TextImageRelation.CompareTo(value) != 0)
				{
					ModifyProperty("TextImageRelation", WrappedButton.TextImageRelation, value);

					if(textImageRelationChanged != null)
					{
						textImageRelationChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the Size property of the ActionButton.
        /// </summary>
        public Size Size
		{
			get { return WrappedButton.Size; }
			set 
			{
				// Size.Equals compares Width and Height. Setting (75, 23) over (75, 23) is
				// ignored, while (75, 24) is recorded.
				if(WrappedButton.Size.Equals(value) == false)
				{
					ModifyProperty("Size", WrappedButton.Size, value);

					if(sizeChanged != null)
					{
						sizeChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Get/sets the location of the ActionButton.
        /// </summary>
		public Point Location
		{
			get { return WrappedButton.Location; }
			set 
			{
				if(WrappedButton.Location.Equals(value) == false)
				{
					// The recorded old value is the button's current Point, captured before the
					// change.
					ModifyProperty("Location", WrappedButton.Location, value);

					if(locationChanged != null)
					{
						locationChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the Anchor property of the ActionButton.
        /// </summary>
        public AnchorStyles Anchor
		{
			get { return WrappedButton.Anchor; }
			set 
			{
				// AnchorStyles is a flags enum compared as one combined value, so Top|Left and
				// Left|Top are equal and raise nothing.
				if(WrappedButton.Anchor.CompareTo(value) != 0)
				{
					ModifyProperty("Anchor", WrappedButton.Anchor, value);

					if(anchorChanged != null)
					{
						anchorChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the Dock property of the ActionButton.
        /// </summary>
        public DockStyle Dock
		{
			get { return WrappedButton.Dock; }
			set 
			{
				// Same pattern as Anchor; only a different DockStyle member is recorded.
				if(WrappedButton.Dock.CompareTo(value) != 0)
				{
					ModifyProperty("Dock", WrappedButton.Dock, value);

					if(dockChanged != null)
					{
						dockChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Get/sets the Text property of the ActionButton.
        /// </summary>
        public string Text
		{
			get { return WrappedButton.Text; }
			set 
			{
				// Case-sensitive comparison, as with Name; changing only capitalization still
				// counts as a text change.
				if(String.Compare(WrappedButton.Text, value) != 0)
				{
					ModifyProperty("Text", WrappedButton.Text, value);

					if(textChanged != null)
					{
						textChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the TextAlign property of the ActionButton.
        /// </summary>
        public ContentAlignment TextAlign
		{
			get { return WrappedButton.TextAlign; }
			set 
			{
				// Enum comparison as for the other alignment and style properties.
				if(WrappedButton.TextAlign.CompareTo(value) != 0)
				{
					ModifyProperty("TextAlign", WrappedButton.TextAlign, value);

					if(textAlignChanged != null)
					{
						textAlignChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the tooltip text of the ActionButton.
        /// </summary>
		public string ToolTipText
		{
			get { return WrappedButton.ToolTipText; }
			set 
			{
				// Tooltip text follows the same case-sensitive string rule as Text.
				if(String.Compare(WrappedButton.ToolTipText, value) != 0)
				{
					ModifyProperty("ToolTipText", WrappedButton.ToolTipText, value);

					if(toolTipTextChanged != null)
					{
						toolTipTextChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the Font property of the ActionButton.
        /// </summary>
		public Font Font
		{
			get { return WrappedButton.Font; }
			set 
			{
				// Fonts are compared through CreateFontString instead of by reference. Two
				// distinct Font objects that yield the same string count as equal and raise no
				// event.
				string sourceValue = CreateFontString(WrappedButton.Font);
				string targetValue = CreateFontString(value);

				if(String.Compare(sourceValue, targetValue) != 0)
				{
					// Old and new Font objects are passed as they are; only the change test uses
					// the string form.
					ModifyProperty("Font", WrappedButton.Font, value);

					if(fontChanged != null)
					{
						fontChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the ForeColor of the ActionButton.
        /// </summary>
		public Color ForeColor
		{
			get { return WrappedButton.ForeColor; }
			set 
			{
				// Color.Equals also compares whether a color is named. Color.Red and
				// Color.FromArgb(255, 0, 0) are therefore unequal and would be recorded as a
				// change.
				if(WrappedButton.ForeColor.Equals(value) == false)
				{
					ModifyProperty("ForeColor", WrappedButton.ForeColor, value);

					if(foreColorChanged != null)
					{
						foreColorChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the BackColor of the ActionButton.
        /// </summary>
		public Color BackColor
		{
			get { return WrappedButton.BackColor; }
			set 
			{
				// Same Color comparison rule as ForeColor.
				if(WrappedButton.BackColor.Equals(value) == false)
				{
					ModifyProperty("BackColor", WrappedButton.BackColor, value);

					if(backColorChanged != null)
					{
						backColorChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the GroupBackColor property of the ActionButton.
        /// </summary>
		public Color GroupBackColor
		{
			get { return WrappedButton.GroupBackColor; }
			set 
			{
				// Same Color comparison rule as ForeColor.
				if(WrappedButton.GroupBackColor.Equals(value) == false)
				{
					ModifyProperty("GroupBackColor", WrappedButton.GroupBackColor, value);

					if(groupBackColorChanged != null)
					{
						groupBackColorChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the ShortcutKey property of the ActionButton.
        /// </summary>
        public Keys ShortcutKey
		{
			get { return WrappedButton.ShortcutKey; }
			set 
			{
				// Keys is a flags enum, so Control|S and S are different values and count as a
				// change.
				if(WrappedButton.ShortcutKey.CompareTo(value) != 0)
				{
					ModifyProperty("ShortcutKey", WrappedButton.ShortcutKey, value);

					if(shortcutKeyChanged != null)
					{
						shortcutKeyChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the DisplayShortcutKey property of the ActionButton.
        /// </summary>
        public ActionButton.ShortcutKeyDisplay DisplayShortcutKey
		{
			get { return WrappedButton.DisplayShortcutKey; }
			set 
			{
				// Enum comparison as for PredefinedSize.
				if(WrappedButton.DisplayShortcutKey.CompareTo(value) != 0)
				{
					ModifyProperty("DisplayShortcutKey", WrappedButton.DisplayShortcutKey, value);

					if(displayShortcutKeyChanged != null)
					{
						displayShortcutKeyChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the ActionId of the ActionButton.
        /// </summary>
		public string ActionId
		{
			get { return WrappedButton.ActionId; }
			set 
			{
				// ActionId uses the same case-sensitive, null-tolerant String.Compare as Name.
				if(String.Compare(WrappedButton.ActionId, value) != 0)
				{
					ModifyProperty("ActionId", WrappedButton.ActionId, value);

					if(actionIdChanged != null)
					{
						actionIdChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets an UserTagTable.
        /// </summary>
		public StringDictionary UserTagTable
		{
			// Returns the button's live table. Editing it directly skips ModifyProperty and both
			// events, so changes meant to be tracked should go through the methods below.
			get { return WrappedButton.UserTagTable; }
		}

        /// <summary>
        /// Add a TagTableEntry to the ActionButton.
        /// </summary>
		/// <param name="key"></param>
		/// <param name="value"></param>
		public void AddUserTagTableEntry(string key, string value)
		{
			// The existence check runs before anything is changed, so a duplicate key leaves the
			// table untouched. Because StringDictionary ignores case, adding "Color" when "color"
			// exists fails here. A null key makes ContainsKey throw ArgumentNullException.
			if(WrappedButton.UserTagTable.ContainsKey(key))
				throw new ArgumentException("key already exists","key");

			WrappedButton.UserTagTable.Add(key, value);
			// The table is changed in place first, so the same object is passed as both old and
			// new value; its earlier contents are not kept anywhere.
			ModifyProperty("UserTagTable",WrappedButton.UserTagTable, WrappedButton.UserTagTable);
			OnUserTagTableChanged(EventArgs.Empty);
			// After ModifyProperty, UserTagTableChanged is raised and then a save request is
			// signalled. The Remove and Modify methods follow the same order.
			OnSaveRequired(EventArgs.Empty);
		}

        /// <summary>
        ///  Removes a UserTag from the ActionButton.
        /// </summary>
		/// <param name="key"></param>
		public void RemoveUserTagTableEntry(string key)
		{
			// Removing a missing key throws before any change is made, so no event or save request
			// is raised for it.
			if(WrappedButton.UserTagTable.ContainsKey(key)==false)
				throw new ArgumentException("key does not exist","key");

			// Removal is case-insensitive; removing "COLOR" deletes the entry stored as "color".
			WrappedButton.UserTagTable.Remove(key);
			ModifyProperty("UserTagTable",WrappedButton.UserTagTable, WrappedButton.UserTagTable);
			OnUserTagTableChanged(EventArgs.Empty);
			OnSaveRequired(EventArgs.Empty);
		}

        /// <summary>
        ///  Changes a TagTableEntry.
        /// </summary>
		/// <param name="key"></param>
		/// <param name="newValue"></param>
		public void ModifyUserTagTableEntry(string key, string newValue)
		{
			// Only existing keys can be modified; new keys must go through AddUserTagTableEntry.
			if(WrappedButton.UserTagTable.ContainsKey(key)==false)
				throw new ArgumentException("key does not exist","key");

			// The value is replaced by removing the key and adding it back. The entry's key stays
			// the same, and only the value changes to newValue.
			WrappedButton.UserTagTable.Remove(key);
			WrappedButton.UserTagTable.Add(key, newValue);
			ModifyProperty("UserTagTable",WrappedButton.UserTagTable, WrappedButton.UserTagTable);
			OnUserTagTableChanged(EventArgs.Empty);
			OnSaveRequired(EventArgs.Empty);
		}

        /// <summary>
        /// Checks if an UserTagTable contains a specific entry
        /// </summary>
		/// <param name="key"></param>
		/// <returns></returns>
		public bool ContainsUserTagTableEntry(string key)
		{
			// A plain lookup that records nothing and raises no event; like the other tag methods,
			// it is case-insensitive.
			return WrappedButton.UserTagTable.ContainsKey(key);
		}

        /// <summary>
        ///  Gets/sets the Image of the ActionButton.
        /// </summary>
		public Image Image
		{
			get { return WrappedButton.Image; }
			set 
			{
				// Image does not overload !=, so this is a reference comparison. A different Image
				// object holding the same picture still counts as a change.
				if (WrappedButton.Image != value)
				{
					ModifyProperty("Image", WrappedButton.Image, value);

					if(imageChanged != null)
					{
						imageChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the ImageAlign property of the ActionButton.
        /// </summary>
        public ContentAlignment ImageAlign
		{
			get { return WrappedButton.ImageAlign; }
			set 
			{
				// Enum comparison as for TextAlign.
				if(WrappedButton.ImageAlign.CompareTo(value) != 0)
				{
					ModifyProperty("ImageAlign", WrappedButton.ImageAlign, value);

					if(imageAlignChanged != null)
					{
						imageAlignChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the ImageResourceKey property of the ActionButton.
        /// </summary>
		public string ImageResourceKey
		{
			get { return WrappedButton.ImageResourceKey; }
			set 
			{
				// Resource keys use the same case-sensitive string rule as Name.
				if(String.Compare(WrappedButton.ImageResourceKey, value) != 0)
				{
					ModifyProperty("ImageResourceKey", WrappedButton.ImageResourceKey, value);

					if(imageResourceKeyChanged != null)
					{
						imageResourceKeyChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets/sets the CustomImageSize property of the ActionButton.
        /// </summary>
		public Size CustomImageSize
		{
			get { return WrappedButton.CustomImageSize; }
			set 
			{
				// Size.Equals compares both dimensions, as in the Size setter.
				if(WrappedButton.CustomImageSize.Equals(value) == false)
				{
					ModifyProperty("CustomImageSize", WrappedButton.CustomImageSize, value);

					if(customImageSizeChanged != null)
					{
						customImageSizeChanged(this, EventArgs.Empty);
					}
				}
			}
		}

        /// <summary>
        /// Gets the MinimumSize property of the ActionButton.
        /// </summary>
		public Size MinimumSize
		{
			// Read-only pass-through with no setter, no ModifyProperty call and no change event.
			get { return WrappedButton.MinimumSize; }
		}

        /// <summary>
        /// Gets the MaximumSize property of the ActionButton.
        /// </summary>
		public new Size MaximumSize
		{
			// The new modifier hides the base MaximumSize with the wrapped button's value. Like
			// MinimumSize, it can only be read here.
			get { return WrappedButton.MaximumSize; }
		}

		#endregion
	}
}
