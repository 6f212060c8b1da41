/*
 * Mirrors the sub-items of a ToolStripDropDownItem as a vertical column of
 * NoActivationActionButtons on this pad. An item that has its own sub-items gets a button whose
 * drop-down panel is a NoActivationForm hosting an ActionPadGui, which is filled by the same
 * routine recursively. Setting the ToolStripDropDownItem property rebuilds everything: it unhooks
 * the item events, disposes the old controls, and then CreateButtons and CreateButton build and
 * register new buttons. An item-to-button map lets the item change handlers copy Checked, Visible,
 * Text and Enabled onto the buttons. The tracking lists let DisposeAllControls and Dispose unhook
 * handlers and release every created pad, form and button.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;
using TorvoZo.Resources;

namespace TorvoZo.Windows.Forms
{
    public class MenuItemPickerPad : UserControl
    {
        /// <summary>
        /// The item whose sub-items are shown; it is assigned only through the
        /// ToolStripDropDownItem property, which also triggers the rebuild.
        /// </summary>
        private ToolStripDropDownItem  _toolStripDropDownItem = null;
        /// <summary>
        /// These three lists track the sub-pads, drop-down forms and buttons created here so that
        /// their handlers can be detached and they can be disposed; DisposeAllControls removes
        /// entries as it disposes them.
        /// </summary>
        private List<ActionPadGui>     _actionPadGui          = new List<ActionPadGui>    ();
        private List<NoActivationForm> _noActivationForm      = new List<NoActivationForm>();
        private List<NoActivationActionButton> _noActivationActionButton = new List<NoActivationActionButton>();
        /// <summary>
        /// Maps each shown menu item to its button so the item change handlers can update that
        /// button; an item is added only if it is absent, so the map keeps the first button made
        /// for it.
        /// </summary>
        private Dictionary<ToolStripDropDownItem, ActionButton> _dictionaryItemButton = new Dictionary<ToolStripDropDownItem, ActionButton>();
        /// <summary>
        /// Static, so every pad instance shares this one bold 9.75 pt font in the default family.
        /// </summary>
        private static Font _fontButton = new Font(TorvoZo.Drawing.Fonts.DefaultFont.FontFamily, 9.75f, FontStyle.Bold);

        /// <summary>
        /// Creates a new instance of the menu item picker pad
        /// </summary>
        public MenuItemPickerPad()
        {
          InitializeComponent();
          Font = TorvoZo.Drawing.Fonts.DefaultFont;
          BackColor = TorvoZo.Drawing.Colors.Anthracite;
        }

        /// <summary>
        /// Disposes all child controls and their drop down panels
        /// </summary>
        private void DisposeAllControls(Control parent)
        {
          // The first pass works depth-first: it recurses into nested children, detaches and tears
          // down any drop-down panel, unhooks ActionButtonClick from tracked buttons, and closes
          // drop-down forms.
          foreach (Control c in parent.Controls)
          {
            if (c.HasChildren)
              DisposeAllControls(c);

            if (c is ActionButton && ((ActionButton)c).DropDownPanel != null)
            {
              ((ActionButton)c).DropDownPanel.VisibleChanged -= new EventHandler(DropDownPanelVisibleChanged);
              // The panel is detached from its button before its contents are torn down, so the
              // button no longer refers to a form that is being disposed.
              var control = ((ActionButton)c).DropDownPanel;
              ((ActionButton)c).DropDownPanel = null;
              DisposeAllControls(control);
            } 
              
            if (c is NoActivationActionButton && _noActivationActionButton.Contains((NoActivationActionButton)c))
              c.Click -= new EventHandler(ActionButtonClick);                      

            if (c is NoActivationForm)
            {              
              c.VisibleChanged -= new EventHandler(DropDownPanelVisibleChanged);
              ((NoActivationForm)c).Close();
            }
            
          }

          // The second pass disposes the children one at a time; disposing a control removes it
          // from parent.Controls, so index 0 is always the next child until the collection is
          // empty. Tracked pads and buttons are taken out of their lists before they are disposed.
          while (parent.Controls.Count > 0)
          {
            if (parent is ActionButton && ((ActionButton)parent).DropDownPanel != null)
            {
              ((ActionButton)parent).DropDownPanel.VisibleChanged -= new EventHandler(DropDownPanelVisibleChanged);
              var control = ((ActionButton)parent).DropDownPanel;
              ((ActionButton)parent).DropDownPanel = null;
              DisposeAllControls(control);
            }

            if (parent is NoActivationActionButton && _noActivationActionButton.Contains((NoActivationActionButton)parent))
              parent.Click -= new EventHandler(ActionButtonClick);

            if (parent is NoActivationForm)            
              parent.VisibleChanged -= new EventHandler(DropDownPanelVisibleChanged);
            
            if (parent.Controls[0] is ActionPadGui && _actionPadGui.Contains((ActionPadGui)parent.Controls[0]))
              _actionPadGui.Remove((ActionPadGui)parent.Controls[0]);

            if (parent.Controls[0] is NoActivationActionButton && _noActivationActionButton.Contains((NoActivationActionButton)parent.Controls[0]))
              _noActivationActionButton.Remove((NoActivationActionButton)parent.Controls[0]);

            parent.Controls[0].Dispose();
          }

          // Only a tracked drop-down form is itself disposed here; other parents, including this
          // pad, are left alive with no children.
          if (parent is NoActivationForm && _noActivationForm.Contains ((NoActivationForm)parent))
          {
            _noActivationForm.Remove((NoActivationForm)parent);
            parent.Dispose();
          }

        }

        /// <summary>
        /// Adds or removes the event handlers of a drop down item and its button
        /// </summary>
        private void AddRemoveEventsHandlerOnDictionaryDropDownItem(ToolStripDropDownItem dropDownItem, NoActivationActionButton actionButton, bool addEvents)
        {
          // A null item or a null button makes the call do nothing.
          if (dropDownItem == null || actionButton == null)
            return;
          if (addEvents)
          {
            // Handlers are attached only for an item that is not yet mapped, so no item is ever
            // subscribed twice.
            if (!_dictionaryItemButton.ContainsKey(dropDownItem))
            {
              dropDownItem.EnabledChanged += DropDownItemEnabledChanged;
              dropDownItem.TextChanged    += DropDownItemTextChanged;
              dropDownItem.VisibleChanged += DropDownItemVisibleChanged;
              if (dropDownItem is ToolStripMenuItem)
                ((ToolStripMenuItem)dropDownItem).CheckedChanged += DropDownItemCheckedChanged;
              _dictionaryItemButton.Add(dropDownItem, actionButton);
            }
          }
          else if (_dictionaryItemButton.ContainsKey(dropDownItem))
          {
              // Removal detaches the same four handlers and drops the map entry, but only for an
              // item that is currently mapped.
              dropDownItem.EnabledChanged -= DropDownItemEnabledChanged;
              dropDownItem.TextChanged -= DropDownItemTextChanged;
              dropDownItem.VisibleChanged -= DropDownItemVisibleChanged;
              if (dropDownItem is ToolStripMenuItem)
                ((ToolStripMenuItem)dropDownItem).CheckedChanged -= DropDownItemCheckedChanged;                          
              _dictionaryItemButton.Remove(dropDownItem);              
          }
        }

        /// <summary>
        /// Creates the action buttons
        /// </summary>
        private void CreateButtons(Control parent, ToolStripDropDownItem dropDownItem)
        {
          // Only a rebuild of the pad itself unhooks every mapped item; rebuilding a sub-pad
          // leaves the map alone. The loop runs over a copy because each call removes an entry
          // from the map.
          if (parent == this && _dictionaryItemButton.Count > 0)
          {
            var dictionaryItemButton = new Dictionary<ToolStripDropDownItem, ActionButton>(_dictionaryItemButton);
            foreach (var key in dictionaryItemButton.Keys)
              AddRemoveEventsHandlerOnDictionaryDropDownItem(key, (NoActivationActionButton)dictionaryItemButton[key], false);
            dictionaryItemButton = null;
          }
          DisposeAllControls(parent);

          // Buttons in a sub-pad start 2 px in from the corner. The width 48 is a minimum that
          // UpdateMaxButtonWidth can only raise.
          Point location = parent is ActionPadGui ? new Point(2, 2) : Point.Empty;
          int   maxWidthButtons = 48;
          if (dropDownItem != null)
          {     
            // Only ToolStripDropDownItem sub-items are considered, so separators and other item
            // kinds are skipped, and unavailable items are skipped as well.
            foreach (ToolStripDropDownItem dropDownItemSub in dropDownItem.DropDownItems.OfType<ToolStripDropDownItem>())
            {
              if (dropDownItemSub.Available)
              {
                var button = CreateButton(dropDownItemSub, ref location);                
                parent.Controls.Add(button);
                UpdateMaxButtonWidth(button, ref maxWidthButtons);

                // For an item with children, the sub-pad is filled recursively first so that the
                // form can be sized from it. The button keeps its panel open, and the panel's Tag
                // points back to the button for DropDownPanelVisibleChanged.
                if (dropDownItemSub.HasDropDownItems)
                {
                  var newActionPadGui = new ActionPadGui();
                  _actionPadGui.Add(newActionPadGui);                  
                  newActionPadGui.AllowActivation = false;
                  CreateButtons(newActionPadGui, dropDownItemSub);                  
                  button.AutoCloseDropDown = false;
                  var noActivationForm     = new NoActivationForm();
                  noActivationForm.Controls.Add(newActionPadGui);
                  noActivationForm.ClientSize = newActionPadGui.Size;
                  button.DropDownPanel        = noActivationForm;
                  TouchScreenExtension.AddFormToBeTracked(noActivationForm);
                  button.DropDownPanel.VisibleChanged += new EventHandler(DropDownPanelVisibleChanged);

                  _noActivationForm.Add(noActivationForm);
                  button.DropDownPanel.Tag = button;
                }
              }
            }

            if (parent == this)
            {
              // For the top-level pad only, the running Y is passed through ScrollPad.UpdateFiller
              // together with the item count and written back into location.
              int buttonHeight = location.Y;
              ScrollPad.UpdateFiller(dropDownItem.DropDownItems.Count, this, ref buttonHeight);
              location.Y = buttonHeight;
            }
          }

          // The 96x24 default is used only when the parent has no controls. Otherwise each button
          // is widened to the common width, and the size ends as the right and bottom edges of the
          // last control enumerated. For example, three 24 px buttons in a sub-pad at Y 2, 26 and
          // 50 with width 120 give 122x74.
          Size buttonSize = new Size(96, 24);
          foreach (ActionButton actionButton in parent.Controls)
          {
            actionButton.Width = maxWidthButtons;
            buttonSize = new Size(actionButton.Right, actionButton.Bottom);
          }
          // A sub-pad gets 1 extra px on each axis, so the example above becomes 123x75; the
          // result is then scaled by the resource scaling factor.
          parent.ClientSize = parent is ActionPadGui ? new Size(buttonSize.Width + 1, buttonSize.Height + 1) : buttonSize;
          parent.Scale(UniversalResourceAccessor.ScalingFactor);      
        }

        /// <summary>
        /// Create buttons
        /// </summary>
        private ActionButton CreateButton(ToolStripDropDownItem dropDownItem, ref Point location)
        {          
          // The button is placed at the current location, and location is advanced by the button's
          // height so the next button stacks directly below it.
          ActionButton button = new NoActivationActionButton();
          button.Location = location;
          location.Y     += button.Height;                    

          button.PredefinedSize = ActionButton.SizeType.SizeTypeNormal; ;
          button.Font = _fontButton;
          _noActivationActionButton.Add((NoActivationActionButton)button);

          // Text is left-aligned. An image is shown at 32x32, centred when there is no text and
          // otherwise placed to the left of the text.
          if (!string.IsNullOrEmpty(dropDownItem.Text))
          {            
            button.Text        = dropDownItem.Text;            
            button.TextAlign   = ContentAlignment.MiddleLeft;
          }

          if (dropDownItem.Image != null)
          {
            button.CustomImageSize = new Size(32, 32);
            button.Image           = dropDownItem.Image;
            
            if (string.IsNullOrEmpty(button.Text))            
              button.ImageAlign = ContentAlignment.MiddleCenter;            
            else
            {
              button.ImageAlign       = ContentAlignment.MiddleLeft;                            
              button.TextImageRelation = TextImageRelation.ImageBeforeText;
            }            
          }

          if (dropDownItem is ToolStripMenuItem)
          {
            var ItemMenu = (ToolStripMenuItem)dropDownItem;
            // Pressed mirrors Checked only when the item's owner item sits on a strip whose parent
            // is not an ObjectPadControl.
            if (ItemMenu.OwnerItem != null && ItemMenu.OwnerItem.Owner != null && !(ItemMenu.OwnerItem.Owner.Parent is ObjectPadControl))     
                button.Pressed = ItemMenu.Checked;                
          }

          AddRemoveEventsHandlerOnDictionaryDropDownItem(dropDownItem, (NoActivationActionButton)button, true);           

          // Only leaf items get the click handler; an item with children opens its drop-down panel
          // instead.
          if (!dropDownItem.HasDropDownItems)
            button.Click += new EventHandler(ActionButtonClick);

          // The Tag holds the source item so that ActionButtonClick can perform its click.
          button.Tag = dropDownItem;
          return     button;
        }

        /// <summary>
        /// DropDownItemCheckedChanged
        /// </summary>
        private void DropDownItemCheckedChanged(object sender, EventArgs e)
        {
          // Each of these four handlers copies the changed property onto the mapped button and
          // re-copies the image; items that are not in the map are ignored.
          var ItemMenu = (ToolStripMenuItem)sender;
          if (_dictionaryItemButton.ContainsKey(ItemMenu))
          {
            _dictionaryItemButton[ItemMenu].Pressed = ItemMenu.Checked;
            _dictionaryItemButton[ItemMenu].Image = ItemMenu.Image;
          }
        }
        /// <summary>
        /// DropDownItemVisibleChanged
        /// </summary>
        private void DropDownItemVisibleChanged(object sender, EventArgs e)
        {
          var ItemMenu = (ToolStripDropDownItem)sender;
          if (_dictionaryItemButton.ContainsKey(ItemMenu))
          {
            _dictionaryItemButton[ItemMenu].Visible = ItemMenu.Visible;
            _dictionaryItemButton[ItemMenu].Image  = ItemMenu.Image;
          }
        }
        /// <summary>
        /// DropDownItemTextChanged
        /// </summary>
        private void DropDownItemTextChanged(object sender, EventArgs e)
        {
          var ItemMenu = sender as ToolStripDropDownItem;
          if (_dictionaryItemButton.ContainsKey(ItemMenu))
          {
            _dictionaryItemButton[ItemMenu].Text = ItemMenu.Text;
            _dictionaryItemButton[ItemMenu].Image = ItemMenu.Image;
          }
        }
        /// <summary>
        /// DropDownItemEnabledChanged
        /// </summary>
        private void DropDownItemEnabledChanged(object sender, EventArgs e)
        {
          var ItemMenu = (ToolStripDropDownItem)sender;
          if (_dictionaryItemButton.ContainsKey(ItemMenu))
          {
            _dictionaryItemButton[ItemMenu].Enabled = ItemMenu.Enabled;
            _dictionaryItemButton[ItemMenu].Image = ItemMenu.Image;
          }
        }
        private void UpdateMaxButtonWidth(ActionButton actionButton, ref int maxWidthButtons)
        {          
          // The required width is the measured text width rounded up, plus the image width and a 1
          // px gap when an image is set. For example, text measured at 70.2 px gives 71, plus 33
          // gives 104, and Math.Max(48, 104) yields 104.
          using (Graphics graphics = actionButton.CreateGraphics())
          {
            var imageSize = (int)Math.Ceiling(graphics.MeasureString(actionButton.Text, actionButton.Font).Width);
            if (actionButton.Image != null)
              imageSize += actionButton.CustomImageSize.Width + 1;

            maxWidthButtons = Math.Max(maxWidthButtons, imageSize);
          }
        }

        /// <summary>
        /// Action Button Click
        /// </summary>
        private void ActionButtonClick(object sender, EventArgs e)
        {
          // Performs the menu item's own click, then hides the hosting form unless the item
          // belongs to a ToolStripSplitButton.
          ToolStripDropDownItem dropDownItem = (ToolStripDropDownItem)((ActionButton)sender).Tag;
          dropDownItem.PerformClick();
          if (!(dropDownItem.OwnerItem is ToolStripSplitButton) && ParentForm != null)
            ParentForm.Hide();
        }

        
        /// <summary>
        /// DropDownPanel VisibleChanged
        /// </summary>
        private void DropDownPanelVisibleChanged(object sender, EventArgs e)
        {
          // When a drop-down form becomes visible, it is placed at its button's right edge in
          // screen coordinates, and any open panel of a sibling button is hidden, so at most one
          // submenu per level stays open.
          var viewDropDownContent = (Form)sender;
          if (viewDropDownContent.Visible)
          {
            var actionButton = (ActionButton)viewDropDownContent.Tag;            
            viewDropDownContent.Location = actionButton.PointToScreen(new Point(actionButton.Width, 0));
            foreach (ActionButton dropButton in actionButton.Parent.Controls)
              if (dropButton != actionButton && dropButton.DropDownPanel != null && dropButton.DropDownPanel.Visible)
                dropButton.DropDownPanel.Hide();
          }
        }

        /// <summary>
        /// Set the list of items
        /// </summary>
        public ToolStripDropDownItem ToolStripDropDownItem
        {
          get { return _toolStripDropDownItem; }
          // The setter rebuilds immediately. Setting null clears the pad and leaves it at the
          // scaled 96x24 default size.
          set { _toolStripDropDownItem = value; CreateButtons(this, _toolStripDropDownItem); }
        }

        /// <summary>
        /// Releases the resources used by the pad
        /// </summary>
        protected override void Dispose(bool disposing)
        {          
          // The order matters: tracked buttons are unhooked and disposed first, then the item
          // handlers are removed, then the remaining controls are disposed, and finally the
          // leftover pads and forms.
          if (disposing)
          {
            if (_noActivationActionButton.Count > 0)
            {
              foreach (var actionButton in _noActivationActionButton)
              {
                actionButton.Click -= new EventHandler(ActionButtonClick);
                if (actionButton.DropDownPanel != null)
                {
                  actionButton.DropDownPanel.VisibleChanged -= new EventHandler(DropDownPanelVisibleChanged);
                  // The panel is only detached here; the form itself is disposed later through
                  // _noActivationForm.
                  actionButton.DropDownPanel                = null;
                }
                actionButton.Dispose();
              }
              _noActivationActionButton.Clear();
            }

            if (_dictionaryItemButton.Count > 0)
            {
              var dictionaryActionPadGui = new Dictionary<ToolStripDropDownItem, ActionButton>(_dictionaryItemButton);
              foreach (var key in dictionaryActionPadGui.Keys)
                AddRemoveEventsHandlerOnDictionaryDropDownItem(key, (NoActivationActionButton)dictionaryActionPadGui[key], false);
              dictionaryActionPadGui = null;
            }

            DisposeAllControls(this);
            if (_actionPadGui.Count > 0)
            {
              foreach (var actionPadGui in _actionPadGui)
                actionPadGui.Dispose();
              _actionPadGui.Clear();
            }
            if (_noActivationForm.Count > 0)
            {
              foreach (var noActivationForm in _noActivationForm)
                noActivationForm.Dispose();
              _noActivationForm.Clear();
            }
          } // if
          base.Dispose(disposing);
        }        

        private void InitializeComponent()
        {
          SuspendLayout();
          AutoScaleDimensions = new SizeF(96F, 96F);
          AutoScaleMode       = AutoScaleMode.Dpi;
          Name                = "MenuItemPickerPad";
          ResumeLayout(false);
        }

    }
}
