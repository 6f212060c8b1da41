/*
 * Loads a MyXaml definition into a Windows Forms designer host and writes the designed control
 * tree back out as MyXaml text. BeginLoad renames old element names in the text and writes it to a
 * temporary file for the MyXaml parser. It then registers every resulting control with the host
 * and reports any collected errors through EndLoad. Flush starts at the host's root component,
 * where FlushControl picks a writer method by control type and recurses through child collections;
 * the result replaces the stored XML read through XmlString. Flush uses the host kept by
 * BeginLoad, so BeginLoad must run first.
 */
using System;
using System.Collections;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using System.Xml;
using System.IO;
using System.Text;
using System.Collections.Generic;

using TorvoZo.Windows.Forms;
using MyXaml;


namespace TorvoZo.Design.ActionPadPanelDesigner
{
   internal class MyXamlDesignerLoader : DesignerLoader
   {
      /// <summary>
      /// The panel name may be empty, in which case LoadControlFromFile falls back to the first
      /// panel listed in the definition's ActionPadContents.
      /// </summary>
      internal MyXamlDesignerLoader(string xmlString, string panelName)
      {
         _xmlString = xmlString;
         _panelName = panelName;
      }

      /// <summary>
      /// Read under the same lock SetLoading writes under, so a caller on another thread sees the
      /// current flag; it is set at the start of BeginLoad and cleared just before EndLoad is
      /// called.
      /// </summary>
      public override bool Loading
      {
         get
         {
            lock (_loadingSynchronizer)
            {
               return _loading;
            }
         }
      }

      private void SetLoading(bool newValue)
      {
         lock (_loadingSynchronizer)
         {
            _loading = newValue;
         }
      }

      /// <summary>
      /// Holds the text given to the constructor until Flush replaces it with the serialized
      /// design, so reading it after Flush yields the current layout.
      /// </summary>
      internal string XmlString
      {
         get { return _xmlString; }
      }

      /// <summary>
      /// The three checks below throw straight to the caller before any state changes. After
      /// loading is flagged, every exception is collected instead, and the finally block always
      /// resets the flag and calls EndLoad.
      /// </summary>
      public override void BeginLoad(IDesignerLoaderHost host)
      {
         if (null == host)
            throw new ArgumentNullException(@"host");
         if (String.IsNullOrEmpty(_xmlString))
            throw new ApplicationException(@"The provided MyXaml definition must not be null or empty!");
         // Rejects a second BeginLoad while one is still in progress on this instance.
         if (Loading)
            throw new ApplicationException(@"The designer host is loading already!");

         SetLoading(true);
         _loaderHost = host;

         // Stays false if loading fails before a panel is found, so the lock menu command is then
         // brought to unchecked.
         bool isLocked = false;

         try
         {
            // The list is kept between loads, so it is emptied first to report only this load's
            // errors.
            _loadingExceptions.Clear();
            DesignerLoaderHelper.ResetLoaderHost(_loaderHost);
            // Renaming happens before parsing so text saved with the older element name still
            // resolves to the current button type.
            string upToDateXmlString = UpdateFromPriorVersions(_xmlString);
            Control control = LoadControlFromXmlString(upToDateXmlString, _panelName);
            if (null == control)
               throw new ApplicationException(@"No appropriate root control found!");

            // Each gathered control is registered under its own Name. The cast requires the host
            // to be a DesignerHost; any other host throws InvalidCastException, which is caught
            // below and reported as a load error.
            List<Control> components = ActionPadUtils.GatherAllChildControls(control);

            foreach (Control component in components)
            {
               ((DesignerHost)_loaderHost).Add(component, component.Name);
            }

            ActionPadPanel panel = control as ActionPadPanel;

            if (null != panel)
            {
               // Activate it's background image...
               Size size = panel.Size;
               panel.ActivateBackgroundImage();
               panel.Size = size;

               // For (de-)activating the main command menu...
               isLocked = panel.Locked;
            }
         }
         catch (Exception e)
         {
            // Errors are recorded rather than rethrown; they reach the host through EndLoad with
            // the success flag false.
            _loadingExceptions.Add(e);
         }
         finally
         {
            // Set the 'Lock Controls'-menu...
            IMenuCommandService mcs = _loaderHost.GetService(typeof(IMenuCommandService)) as IMenuCommandService;
            // The menu service is optional; without it the lock state is not synchronized.
            if (null != mcs)
            {
               MenuCommand lockCommand = mcs.FindCommand(StandardCommands.LockControls);
               // Invokes the command only when its checked state differs from the panel's Locked
               // value. Examples: command missing and panel locked invokes it; command present,
               // unchecked, panel locked invokes it; command missing and panel unlocked does
               // nothing.
               if (((null == lockCommand) && (isLocked != false))
                  || ((null != lockCommand) && (lockCommand.Checked != isLocked)))
               {
                  // Checked state is not identical to Panel.Locked state, so set it appropriately...
                  mcs.GlobalInvoke(StandardCommands.LockControls);
               }
            }

            // Cleared before EndLoad so that, while the host handles the end of the load, Loading
            // already reports false.
            SetLoading(false);

            // Tell the designer that load was complete...
            if (null != _loaderHost)
            {
               // Success means no exception was collected, e.g. one InvalidCastException gives
               // false and passes that exception in the array.
               bool succeeded = (0 == _loadingExceptions.Count);
               _loaderHost.EndLoad(String.Empty, succeeded, _loadingExceptions.ToArray(typeof(Exception)) as ICollection);
            }
         }
      }  // End of BeginLoad


      public override void Dispose()
      {
      }

      /// <summary>
      /// Plain text replacement over the whole string, so the old name is rewritten anywhere it
      /// appears, in attribute values and text as well as tags. Example: "&lt;torvozo:TouchButton
      /// ...&gt;&lt;/torvozo:TouchButton&gt;" becomes "&lt;torvozo:ActionButton
      /// ...&gt;&lt;/torvozo:ActionButton&gt;".
      /// </summary>
      private string UpdateFromPriorVersions(string xmlString)
      {
         StringBuilder updated = new StringBuilder(xmlString);

         updated.Replace(@"torvozo:TouchButton", @"torvozo:ActionButton");
         updated.Replace(@"/torvozo:TouchButton", @"/torvozo:ActionButton");

         return updated.ToString();
      }


      /// <summary>
      /// Rebuilds _xmlString from the current design. If the root component is not a Control, only
      /// the empty MyXaml element with its namespace declarations is written.
      /// </summary>
      public override void Flush()
      {
         Control control = null;

         if (null != _loaderHost.RootComponent)
            control = _loaderHost.RootComponent as Control;

         MemoryStream stream = new MemoryStream();
         // A null encoding makes the writer emit UTF-8, which matches the declaration written
         // below and the UTF-8 decoding at the end.
         XmlTextWriter writer = new XmlTextWriter(stream, null);
         try
         {
            writer.Formatting = Formatting.Indented;
            // Child elements are indented three spaces per nesting level.
            writer.Indentation = 3;

            // Written raw so the declaration text appears exactly as given at the top of the
            // output.
            writer.WriteRaw(@"<?xml version=""1.0"" encoding=""utf-8""?>");
            writer.WriteStartElement(@"MyXaml");
            // These prefixes must match the ones used in element and attribute names below: def:
            // and ref: for names, torvozo: for the custom controls.
            writer.WriteAttributeString(@"xmlns:def", @"Definition");
            writer.WriteAttributeString(@"xmlns:ref", @"Reference");
            writer.WriteAttributeString(@"xmlns:torvozo", @"TorvoZo.Windows.Forms");
            // The default namespace applies to unprefixed elements such as TableLayoutPanel and
            // other generic controls written by type name.
            writer.WriteAttributeString(@"xmlns", @"System.Windows.Forms");

            if (null != control)
            {
               // The contents header comes first and names the root control, so loading without an
               // explicit panel name picks this panel.
               FlushActionPadContents(control.Name, ref writer);
               FlushControl(control, ref writer);
            }

            writer.WriteEndElement();
         }
         finally
         {
            writer.Flush();
            writer.Close();
            stream.Flush();
            stream.Close();
         }

         // GetBuffer returns the whole internal buffer, which can be longer than the bytes
         // written. The unused tail decodes as NUL characters, and the trim below removes them.
         _xmlString = Encoding.UTF8.GetString(stream.GetBuffer());
         _xmlString = _xmlString.TrimEnd(new char[] { (char)0x0 });
      }  // End of Flush


      /// <summary>
      /// Writes the header element, e.g. a panel named "pad1" gives ActionPadContents with def:Name
      /// "theContents", Version "2.1" and a Panels list holding the single String "pad1".
      /// </summary>
      private void FlushActionPadContents(string panelName, ref XmlTextWriter writer)
      {
         writer.WriteStartElement(@"torvozo:ActionPadContents");

         writer.WriteAttributeString(@"def:Name", @"theContents");
         writer.WriteAttributeString(@"Version", Constants.Version);

         writer.WriteStartElement(@"Panels");

         writer.WriteStartElement(@"String");
         writer.WriteString(panelName);
         writer.WriteEndElement();

         writer.WriteEndElement();

         writer.WriteEndElement();
      }  // End of FlushActionPadContents


      /// <summary>
      /// Panel attributes are written unconditionally, not only when changed. The event dispatcher
      /// is defined before the children, so the Click references written for each button in the REF
      /// section can name ActionPadEventDispatcher.
      /// </summary>
      private void FlushActionPadPanelControl(ActionPadPanel control, ref XmlTextWriter writer)
      {
         // The element name comes from the runtime type, so a subclass is written under its own
         // class name with the torvozo prefix.
         writer.WriteStartElement(@"torvozo:" + control.GetType().Name);

         writer.WriteAttributeString(@"def:Name", control.Name);
         // Sizes are written as "width,height", e.g. 400 by 300 gives "400,300".
         writer.WriteAttributeString(@"Size", control.Size.Width + @"," + control.Size.Height);
         writer.WriteAttributeString(@"Locked", control.Locked.ToString());
         writer.WriteAttributeString(@"Anchor", control.Anchor.ToString());
         writer.WriteAttributeString(@"Dock", control.Dock.ToString());
         writer.WriteAttributeString(@"SmartResize", control.SmartResize.ToString());
         writer.WriteAttributeString(@"ShadeGroups", control.ShadeGroups.ToString());

         // Ref-Section
         writer.WriteComment(@"make the classes for eventhandling known to the myxaml parser");
         writer.WriteStartElement(@"torvozo:ActionPadEventDispatcher");
         writer.WriteAttributeString(@"def:Name", @"ActionPadEventDispatcher");
         writer.WriteEndElement();

         FlushAllChildren(control.Controls, ref writer);

         writer.WriteEndElement();
      }  // End of FlushActionPadPanelControl


      /// <summary>
      /// Name, Location, Size, Text, TabIndex and ForeColor are always written. The remaining
      /// properties are written only when they differ from the ActionButton defaults, which keeps
      /// the output short and leaves defaults to the loaded control.
      /// </summary>
      private void FlushActionButtonControl(ActionButton control, ref XmlTextWriter writer)
      {
         writer.WriteStartElement(@"torvozo:ActionButton");

         writer.WriteAttributeString(@"def:Name", control.Name);
         writer.WriteAttributeString(@"Location", control.Location.X + @"," + control.Location.Y);
         writer.WriteAttributeString(@"Size", control.Size.Width + @"," + control.Size.Height);
         writer.WriteAttributeString(@"Text", control.Text);
         writer.WriteAttributeString(@"TabIndex", control.TabIndex.ToString());

         // A custom size type is left out because the Size attribute already carries the
         // dimensions.
         if (ActionButton.SizeType.SizeTypeCustom != control.PredefinedSize)
         {
            writer.WriteAttributeString(@"PredefinedSize", control.PredefinedSize.ToString());
         }

         writer.WriteAttributeString(@"ForeColor", CreateColorString(control.ForeColor));

         if (ControlBackColorPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"BackColor", CreateColorString(control.BackColor));
         }

         if (ControlGroupBackColorPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"GroupBackColor", CreateColorString(control.GroupBackColor));
         }

         if (ControlMarginPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"Margin", CreatePaddingString(control.Margin));
         }

         if (ControlFontPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"Font", CreateFontString(control.Font));
         }

         if (ActionButtonTabStopPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"TabStop", control.TabStop.ToString());
         }

         if (ActionButtonAnchorPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"Anchor", control.Anchor.ToString());
         }

         if (ActionButtonDockPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"Dock", control.Dock.ToString());
         }

         if (ActionButtonTextAlignPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"TextAlign", control.TextAlign.ToString());
         }

         if (ActionButtonImageAlignPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"ImageAlign", control.ImageAlign.ToString());
         }

         if (ActionButtonTextImageRelationPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"TextImageRelation", control.TextImageRelation.ToString());
         }

         if (ActionButtonPressedPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"Pressed", control.Pressed.ToString());
         }

         if (ActionButtonShadePropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"Shade", control.Shade.ToString());
         }

         if (ActionButtonBlockedPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"Blocked", control.Blocked.ToString());
         }

         if (ActionButtonUseBlockedPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"UseBlocked", control.UseBlocked.ToString());
         }

         if (ActionButtonShortcutKeyPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"ShortcutKey", control.ShortcutKey.ToString());
         }

         if (ActionButtonDisplayShortcutKeyPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"DisplayShortcutKey", control.DisplayShortcutKey.ToString());
         }

         if (ActionButtonToolTipTextPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"ToolTipText", control.ToolTipText);
         }

         if (ActionButtonActionIdPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"ActionId", control.ActionId);
         }

         if (ActionButtonCustomImageSizePropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"CustomImageSize", control.CustomImageSize.Width + @"," + control.CustomImageSize.Height);
         }

         if (ActionButtonImageResourceKeyPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"ImageResourceKey", control.ImageResourceKey);
         }

         // Tags become child entries with Key and Value taken from ToString; a missing or empty
         // table writes no element.
         if ((null != control.UserTagTable) && (control.UserTagTable.Count > 0))
         {
            writer.WriteStartElement(@"UserTagTable");

            foreach (DictionaryEntry item in control.UserTagTable)
            {
               writer.WriteStartElement(@"StringDictionaryEntry");
               writer.WriteAttributeString(@"Key", item.Key.ToString());
               writer.WriteAttributeString(@"Value", item.Value.ToString());
               writer.WriteEndElement();
            }

            writer.WriteEndElement();
         }

         // The bitmap is embedded only when there is no resource key. When a key is set, the key
         // attribute written above stands in for the image data.
         if ((false == this.ActionButtonImageResourceKeyPropertyNeedsFlushing(control)) && (null != control.Image))
         {
            writer.WriteStartElement("Image");
            writer.WriteStartElement("Bitmap");

            MemoryStream ms = new MemoryStream();
            // Whatever its original format, the image is re-encoded as PNG before being written as
            // base64 element text.
            control.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
            
            byte[] buffer = ms.ToArray();
            writer.WriteBase64(buffer, 0, buffer.Length);
            writer.WriteEndElement();

            writer.WriteEndElement();
         }

         writer.WriteEndElement();
      }  // End of FlushActionButtonControl


      /// <summary>
      /// Writes a TableLayoutPanel under its plain type name. AutoSizeMode and GrowStyle are
      /// written only when they differ from GrowOnly and AddRows.
      /// </summary>
      private void FlushTableLayoutPanelControl(TableLayoutPanel panel, ref XmlTextWriter writer)
      {
         writer.WriteStartElement(panel.GetType().Name);

         // Attributes
         writer.WriteAttributeString(@"def:Name", panel.Name);
         writer.WriteAttributeString(@"Location", panel.Location.X + @"," + panel.Location.Y);
         writer.WriteAttributeString(@"Size", panel.Size.Width + @"," + panel.Size.Height);
         writer.WriteAttributeString(@"RowCount", panel.RowCount.ToString());
         writer.WriteAttributeString(@"ColumnCount", panel.ColumnCount.ToString());
         writer.WriteAttributeString(@"Anchor", panel.Anchor.ToString());
         writer.WriteAttributeString(@"Dock", panel.Dock.ToString());
         writer.WriteAttributeString(@"TabIndex", panel.TabIndex.ToString());
         writer.WriteAttributeString(@"AutoSize", panel.AutoSize.ToString());
         if (AutoSizeMode.GrowOnly != panel.AutoSizeMode)
         {
            writer.WriteAttributeString(@"AutoSizeMode", panel.AutoSizeMode.ToString());
         }
         if (TableLayoutPanelGrowStyle.AddRows != panel.GrowStyle)
         {
            writer.WriteAttributeString(@"GrowStyle", panel.GrowStyle.ToString());
         }

         // Child elements
         if (panel.RowCount > 0)
         {
            // The number of RowStyle elements follows the RowStyles collection, which is not tied
            // to RowCount.
            writer.WriteStartElement(@"RowStyles");

            foreach (RowStyle rowStyle in panel.RowStyles)
            {
               writer.WriteStartElement(@"RowStyle");

               writer.WriteAttributeString(@"SizeType", rowStyle.SizeType.ToString());
               // AutoSize rows get no Height. Heights use the "." separator from Constants, so
               // 33.33 is written as "33.33" under any designer culture.
               if (System.Windows.Forms.SizeType.AutoSize != rowStyle.SizeType)
               {
                  writer.WriteAttributeString(@"Height", rowStyle.Height.ToString(Constants.MyxamlDecimalFormatProvider));
               }

               writer.WriteEndElement();
            }

            writer.WriteEndElement();
         }

         if (panel.ColumnCount > 0)
         {
            writer.WriteStartElement(@"ColumnStyles");

            foreach (ColumnStyle columnStyle in panel.ColumnStyles)
            {
               writer.WriteStartElement(@"ColumnStyle");

               writer.WriteAttributeString(@"SizeType", columnStyle.SizeType.ToString());
               if (System.Windows.Forms.SizeType.AutoSize != columnStyle.SizeType)
               {
                  writer.WriteAttributeString(@"Width", columnStyle.Width.ToString(Constants.MyxamlDecimalFormatProvider));
               }

               writer.WriteEndElement();
            }

            writer.WriteEndElement();
         }

         // Child elements must be processed in an own method due to some special treatment...
         FlushAllChildrenOfTableLayoutPanel(panel, ref writer);

         writer.WriteEndElement();
      }  // End of FlushTableLayoutPanelControl


      /// <summary>
      /// Each child is wrapped in a TableLayoutPanelEntry that records its cell, with spans written
      /// only when not 1. Example: a button at column 2, row 0 spanning two columns gives Column
      /// "2", Row "0", ColumnSpan "2", around a Control element that holds the button itself.
      /// </summary>
      private void FlushAllChildrenOfTableLayoutPanel(TableLayoutPanel panel, ref XmlTextWriter writer)
      {
         if (panel.Controls.Count > 0)
         {
            writer.WriteStartElement(@"Controls");
            
            foreach (Control control in panel.Controls)
            {
               // Process all the internal informations of the TableLayoutPanel...
               TableLayoutPanelCellPosition cellPosition = panel.GetCellPosition(control);
               int row = cellPosition.Row;
               // Same cell position as the lookup above, queried again for the column.
               int column = panel.GetCellPosition(control).Column;
               writer.WriteStartElement(@"TableLayoutPanelEntry"); // TableLayoutPanelEntry is used for distinguishing the cells
               writer.WriteAttributeString(@"Column", column.ToString());
               writer.WriteAttributeString(@"Row", row.ToString());
               int columnSpan = panel.GetColumnSpan(control);
               if (1 != columnSpan)
               {
                  writer.WriteAttributeString(@"ColumnSpan", columnSpan.ToString());
               }
               int rowSpan = panel.GetRowSpan(control);
               if (1 != rowSpan)
               {
                  writer.WriteAttributeString(@"RowSpan", rowSpan.ToString());
               }
               writer.WriteStartElement(@"Control"); // Wrapping is necessary due to the strange behavior of the MyXaml-evaluation engine
               FlushControl(control, ref writer);
               writer.WriteEndElement();
               writer.WriteEndElement();
            }

            writer.WriteEndElement();

            // The REF section follows the closing Controls element, so each ref:Name points to a
            // control already defined above it. It attaches the dispatcher's Button_Clicked
            // handler to every ActionButton child.
            writer.WriteComment(@"REF-Section START (adding additional settings");
            foreach (Control control in panel.Controls)
            {
               if (control is ActionButton)
               {
                  writer.WriteStartElement(@"torvozo:" + control.GetType().Name); // Wrapping is necessary due to the strange behavior of the MyXaml-evaluation engine
                  writer.WriteAttributeString(@"ref:Name", control.Name);
                  writer.WriteAttributeString(@"Click", @"{ActionPadEventDispatcher.Button_Clicked}");
                  writer.WriteEndElement();
               }
            }

            writer.WriteComment(@"REF-Section END");
         }
      }


      /// <summary>
      /// Fallback for any control without a dedicated writer. Its unprefixed type name falls under
      /// the default namespace declared in Flush, and its children are written recursively through
      /// FlushAllChildren.
      /// </summary>
      private void FlushGenericControl(Control control, ref XmlTextWriter writer)
      {
         writer.WriteStartElement(control.GetType().Name);

         // Attributes
         writer.WriteAttributeString(@"def:Name", control.Name);
         writer.WriteAttributeString(@"Location", control.Location.X + @"," + control.Location.Y);
         writer.WriteAttributeString(@"Size", control.Size.Width + @"," + control.Size.Height);
         writer.WriteAttributeString(@"Anchor", control.Anchor.ToString());
         writer.WriteAttributeString(@"Dock", control.Dock.ToString());
         writer.WriteAttributeString(@"TabIndex", control.TabIndex.ToString());
         writer.WriteAttributeString(@"Text", control.Text);
         writer.WriteAttributeString(@"ForeColor", CreateColorString(control.ForeColor));

         if (ControlFontPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"Font", CreateFontString(control.Font));
         }

         if (ControlBackColorPropertyNeedsFlushing(control))
         {
            writer.WriteAttributeString(@"BackColor", CreateColorString(control.BackColor));
         }

         // Child elements
         FlushAllChildren(control.Controls, ref writer);

         writer.WriteEndElement();
      }  // End of FlushGenericControl


      /// <summary>
      /// Together with FlushAllChildren and the table panel writer, this recursion serializes the
      /// whole tree. The type tests run in order, and anything unmatched goes to the generic
      /// writer.
      /// </summary>
      private void FlushControl(Control control, ref XmlTextWriter writer)
      {
         if (control is ActionPadPanel)
         {
            FlushActionPadPanelControl((ActionPadPanel)control, ref writer);
         }
         else if (control is ActionButton)
         {
            FlushActionButtonControl((ActionButton)control, ref writer);
         }
         else if (control is TableLayoutPanel)
         {
            FlushTableLayoutPanelControl((TableLayoutPanel)control, ref writer);
         }
         else
         {
            FlushGenericControl(control, ref writer);
         }
      }  // End of FlushControl


      /// <summary>
      /// An empty collection writes nothing: no empty Controls element and no REF comments.
      /// </summary>
      private void FlushAllChildren(Control.ControlCollection controls, ref XmlTextWriter writer)
      {
         if (controls.Count > 0)
         {
            writer.WriteStartElement(@"Controls");
            foreach (Control control in controls)
            {
               FlushControl(control, ref writer);
            }
            writer.WriteEndElement();

            writer.WriteComment(@"REF-Section START (adding additional settings");
            foreach (Control control in controls)
            {
               if (control is ActionButton)
               {
                  writer.WriteStartElement(@"torvozo:" + control.GetType().Name); // Wrapping is necessary due to the strange behavior of the MyXaml-evaluation engine
                  writer.WriteAttributeString(@"ref:Name", control.Name);
                  writer.WriteAttributeString(@"Click", @"{ActionPadEventDispatcher.Button_Clicked}");
                  writer.WriteEndElement();
               }
            }

            writer.WriteComment(@"REF-Section END");
         }
      }


      /// <summary>
      /// Produces "Family, Npt, style=Flags" in points with a "." decimal separator. Example: a
      /// 9.75-point bold italic font of family X gives "X, 9.75pt, style=Bold, Italic".
      /// </summary>
      private string CreateFontString(Font font)
      {
         StringBuilder builder = new StringBuilder();

         builder.Append(font.FontFamily.Name.ToString());
         builder.Append(@", ");
         builder.Append(font.SizeInPoints.ToString(Constants.MyxamlDecimalFormatProvider));
         builder.Append(@"pt, style=");
         builder.Append(font.Style);

         return builder.ToString();
      }  // End of CreateFontString


      /// <summary>
      /// Order is left, top, right, bottom, e.g. a Padding of 1, 2, 3, 4 gives "1,2,3,4".
      /// </summary>
      private string CreatePaddingString(Padding padding)
      {
         StringBuilder builder = new StringBuilder();

         builder.Append(padding.Left);
         builder.Append(@",");
         builder.Append(padding.Top);
         builder.Append(@",");
         builder.Append(padding.Right);
         builder.Append(@",");
         builder.Append(padding.Bottom);

         return builder.ToString();
      }  // End of CreatePaddingString


      /// <summary>
      /// Named colors are written by name, e.g. Color.Red gives "Red". Other colors are written as
      /// alpha, red, green, blue, so a color made by FromArgb(128, 255, 0, 0) gives "128,255,0,0".
      /// A FromArgb color equal in value to a named one is still written numerically, because
      /// IsNamedColor is false for it.
      /// </summary>
      private string CreateColorString(Color color)
      {
         if (color.IsNamedColor)
         {
            return color.Name;
         }
         StringBuilder builder = new StringBuilder();

         builder.Append(color.A.ToString());
         builder.Append(@",");
         builder.Append(color.R.ToString());
         builder.Append(@",");
         builder.Append(color.G.ToString());
         builder.Append(@",");
         builder.Append(color.B.ToString());

         return builder.ToString();
      }  // End of CreateColorString


      /// <summary>
      /// Compares the formatted strings rather than the Font objects. Fonts that differ only in
      /// details the string omits therefore count as default and are not written. ActionButton is
      /// measured against its own default font.
      /// </summary>
      private bool ControlFontPropertyNeedsFlushing(Control control)
      {
         string currentFontValue = this.CreateFontString(control.Font);
         string defaultFontValue = this.CreateFontString(Control.DefaultFont);

         if (control is ActionButton)
         {
            defaultFontValue = this.CreateFontString(ActionButton.DefaultFont);
         }

         return (0 != String.Compare(currentFontValue, defaultFontValue));
      }  // End of ControlFontPropertyNeedsFlushing


      private bool ControlMarginPropertyNeedsFlushing(Control control)
      {
         // Skipped only when every side is 3; for example, 3,3,3,0 is written as "3,3,3,0".
         if (3 == control.Margin.Left && 3 == control.Margin.Right && 3 == control.Margin.Top && 3 == control.Margin.Bottom)
         {
            return false;
         }
         else 
         {
            return true;
         }
      }  // End of ControlMarginPropertyNeedsFlushing


      private bool ActionButtonTextAlignPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultTextAlign.CompareTo(button.TextAlign));
      }  // End of ActionButtonTextAlignPropertyNeedsFlushing


      private bool ActionButtonImageAlignPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultImageAlign.CompareTo(button.ImageAlign));
      }  // End of ActionButtonImageAlignPropertyNeedsFlushing


      private bool ActionButtonTextImageRelationPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultTextImageRelation.CompareTo(button.TextImageRelation));
      }  // End of ActionButtonTextImageRelationPropertyNeedsFlushing


      /// <summary>
      /// Like the font check, the comparison uses formatted strings, so a color named in one value
      /// and numeric in the other counts as changed even when the channels match.
      /// </summary>
      private bool ControlBackColorPropertyNeedsFlushing(Control control)
      {
         string currentColorValue = this.CreateColorString(control.BackColor);
         string defaultColorValue = this.CreateColorString(Control.DefaultBackColor);

         if (control is ActionButton)
         {
            defaultColorValue = this.CreateColorString(ActionButton.DefaultBackColor);
         }

         return (0 != String.Compare(currentColorValue, defaultColorValue));
      }  // End of ControlBackColorPropertyNeedsFlushing

      private bool ControlGroupBackColorPropertyNeedsFlushing(ActionButton button)
      {
         string currentColorValue = this.CreateColorString(button.GroupBackColor);
         string defaultColorValue = this.CreateColorString(ActionButton.DefaultGroupBackColor);

         return (0 != String.Compare(currentColorValue, defaultColorValue));
      }  // End of ControlGroupBackColorPropertyNeedsFlushing


      /// <summary>
      /// This and the similar checks below report a change whenever CompareTo against the
      /// ActionButton static default is non-zero, that is, whenever the values differ.
      /// </summary>
      private bool ActionButtonPressedPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultPressed.CompareTo(button.Pressed));
      }  // End of ActionButtonPressedPropertyNeedsFlushing


      private bool ActionButtonShadePropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultShade.CompareTo(button.Shade));
      }  // End of ActionButtonShadePropertyNeedsFlushing


      private bool ActionButtonBlockedPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultBlocked.CompareTo(button.Blocked));
      }  // End of ActionButtonBlockedPropertyNeedsFlushing


      private bool ActionButtonUseBlockedPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultUseBlocked.CompareTo(button.UseBlocked));
      }  // End of ActionButtonUseBlockedPropertyNeedsFlushing


      private bool ActionButtonDisplayShortcutKeyPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultDisplayShortcutKey.CompareTo(button.DisplayShortcutKey));
      }  // End of ActionButtonDisplayShortcutKeyPropertyNeedsFlushing


      private bool ActionButtonShortcutKeyPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultShortcutKey.CompareTo(button.ShortcutKey));
      }  // End of ActionButtonShortcutKeyPropertyNeedsFlushing


      private bool ActionButtonToolTipTextPropertyNeedsFlushing(ActionButton button)
      {
         // Uses the string CompareTo of the default value, which is culture-sensitive; a null
         // current value compares as greater and so counts as changed.
         return (0 != ActionButton.DefaultToolTipText.CompareTo(button.ToolTipText));
      }  // End of ActionButtonToolTipTextPropertyNeedsFlushing


      private bool ActionButtonAnchorPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultAnchor.CompareTo(button.Anchor));
      }  // End of ActionButtonAnchorPropertyNeedsFlushing


      private bool ActionButtonDockPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultDock.CompareTo(button.Dock));
      }  // End of ActionButtonDockPropertyNeedsFlushing


      private bool ActionButtonTabStopPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultTabStop.CompareTo(button.TabStop));
      }  // End of ActionButtonTabStopPropertyNeedsFlushing


      private bool ActionButtonActionIdPropertyNeedsFlushing(ActionButton button)
      {
         return (0 != ActionButton.DefaultActionId.CompareTo(button.ActionId));
      }  // End of ActionButtonActionIdPropertyNeedsFlushing


      /// <summary>
      /// A non-empty key is written as an attribute, and it also stops the image bytes from being
      /// embedded.
      /// </summary>
      private bool ActionButtonImageResourceKeyPropertyNeedsFlushing(ActionButton button)
      {
         return (!String.IsNullOrEmpty(button.ImageResourceKey));
      }  // End of ActionButtonImageResourceKeyPropertyNeedsFlushing


      private bool ActionButtonCustomImageSizePropertyNeedsFlushing(ActionButton button)
      {
         // Both dimensions must be positive, so 32 by 0 is treated as unset and not written.
         return ((button.CustomImageSize.Width > 0) && (button.CustomImageSize.Height > 0));
      }  // End of ActionButtonCustomImageSizePropertyNeedsFlushing


      /// <summary>
      /// The same parser instance reads the contents header and then the panel. If no name is given
      /// and the contents list no panels, the name stays empty, and a failed lookup throws with
      /// that name in the message.
      /// </summary>
      private Control LoadControlFromFile(string fileName, string ctrlName)
      {
         Parser parser = new Parser();
         string controlName = ctrlName;
         if (String.IsNullOrEmpty(controlName))
         {
            ActionPadContents contents = ActionPadUtils.LoadActionPadContents(parser, fileName);
            if (contents.Panels.Count > 0)
               controlName = contents.Panels[0];
         }
         Control control = ActionPadUtils.LoadActionPadPanel(parser, fileName, controlName);

         if (null == control)
            throw new ApplicationException(@"Could not find the control with name '" + controlName + @"'!");

         return control;
      }  // End of LoadControlFromFile


      /// <summary>
      /// The parser methods used here read from a file name, so the string is first written to a
      /// temporary file. The finally block deletes that file whether or not parsing throws.
      /// </summary>
      private Control LoadControlFromXmlString(string xmlString, string ctrlName)
      {
         if (String.IsNullOrEmpty(xmlString))
            throw new ArgumentNullException(@"xmlString");

         Control control = null;
         // GetTempFileName already creates an empty file, which OpenOrCreate then opens.
         string tempFileName = System.IO.Path.GetTempFileName();
         try
         {
            System.IO.FileStream tempFileStream = new FileStream(tempFileName, FileMode.OpenOrCreate);
            System.IO.StreamWriter tempFile = new StreamWriter(tempFileStream, Encoding.UTF8);

            tempFile.Write(xmlString);
            tempFile.Flush();

            // The writer and stream are closed before parsing so the file is complete and no
            // longer held open.
            tempFile.Close();
            tempFileStream.Close();

            control = LoadControlFromFile(tempFileName, ctrlName);
         }
         finally
         {
            if (System.IO.File.Exists(tempFileName))
            {
               System.IO.File.Delete(tempFileName);
            }
         }

         return control;
      }  // End of LoadControlFromXmlString


      /// <summary>
      /// Version is written into every flushed contents header. The format provider makes numbers
      /// formatted with it use "." as the decimal separator, e.g. 8.25 rather than 8,25 under a
      /// comma-decimal culture.
      /// </summary>
      internal class Constants
      {
         public static readonly string Version;
         public static readonly NumberFormatInfo MyxamlDecimalFormatProvider;

         static Constants()
         {
            Version = @"2.1";
            MyxamlDecimalFormatProvider = null;
            // Ensure that floating values are initialized for en-US culture...
            MyxamlDecimalFormatProvider = new NumberFormatInfo();
            MyxamlDecimalFormatProvider.NumberDecimalSeparator = @".";
         }
      }

      /// <summary>
      /// Null until BeginLoad assigns it; Flush dereferences it.
      /// </summary>
      private IDesignerLoaderHost _loaderHost;
      private bool _loading;
      private string _xmlString = String.Empty;
      private string _panelName = String.Empty;
      private object _loadingSynchronizer = new object();
      /// <summary>
      /// Collects exceptions from one BeginLoad for the EndLoad report and is cleared at the start
      /// of each load.
      /// </summary>
      private ArrayList _loadingExceptions = new ArrayList();

      /// <summary>
      /// Hides the parameterless constructor so a loader cannot be created without XML and a panel
      /// name.
      /// </summary>
      private MyXamlDesignerLoader() { }
   }  // End of class MyXamlDesignerLoader
}  // End of namespace
