/*
 * Toolbox entry that creates a TableLayoutPanel and then applies optional settings stored in its
 * Properties dictionary. The dictionary can be filled at construction or restored by the
 * serialization constructor, and CreateComponentsCore reads CellBorderStyle, AutoSize and
 * GrowStyle from it after the base creation.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Runtime.Serialization;
using System.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    [Serializable]
    internal class TableLayoutPanelToolboxItem : ToolboxItem
    {
        #region Con- / Destructor

        public TableLayoutPanelToolboxItem()
            : base(typeof(TableLayoutPanel))
        {
        }
        public TableLayoutPanelToolboxItem(IDictionary dict)
            : base(typeof(TableLayoutPanel))
        {
            // Copies every entry into Properties for CreateComponentsCore to apply later; values
            // must be of the exact types cast there, or creation throws InvalidCastException.
            foreach (DictionaryEntry entry in dict)
            {
                this.Properties.Add(entry.Key, entry.Value);
            }
        }
        public TableLayoutPanelToolboxItem(Type type)
            : base(type)
        {
        }
        private TableLayoutPanelToolboxItem(SerializationInfo info, StreamingContext context)
        {
            // Used when a serialized item is restored; Deserialize repopulates the item's state
            // from the stream data.
            base.Deserialize(info, context);
        }

        #endregion

        #region Overrides

        protected override IComponent[] CreateComponentsCore(IDesignerHost host, IDictionary defaultValues)
        {
            IComponent[] comps = base.CreateComponentsCore(host, defaultValues);
            TableLayoutPanel tableLayoutPanel;

            // Only the first created component is adjusted; if it is not a TableLayoutPanel, the
            // components are returned as the base created them.
            tableLayoutPanel = comps[0] as TableLayoutPanel;
            if (tableLayoutPanel != null)
            {
                tableLayoutPanel.Name = String.Empty;

                // Each setting is applied only when its key is present, so absent keys keep the
                // panel's defaults.
                if (this.Properties.Contains("CellBorderStyle"))
                {
                    tableLayoutPanel.CellBorderStyle = (TableLayoutPanelCellBorderStyle)this.Properties["CellBorderStyle"];
                }
                if (this.Properties.Contains("AutoSize"))
                {
                    tableLayoutPanel.AutoSize = (bool)this.Properties["AutoSize"];
                }
                if (this.Properties.Contains("GrowStyle"))
                {
                    tableLayoutPanel.GrowStyle = (TableLayoutPanelGrowStyle)this.Properties["GrowStyle"];
                }
            }
            return comps;
        }

        #endregion        
    }
}
