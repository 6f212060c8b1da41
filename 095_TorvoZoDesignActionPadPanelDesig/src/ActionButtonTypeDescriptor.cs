/*
 * Builds the type descriptor for an ActionButton. When the button sits in a TableLayoutPanel, a
 * copy of the supplied property descriptors is extended with ColumnSpan and RowSpan entries;
 * otherwise the supplied list is used as is. The base class then serves that list from
 * GetProperties and forwards all other metadata queries to the button.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using TorvoZo.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    class ActionButtonTypeDescriptor : CustomTypeDescriptor
    {
        internal ActionButtonTypeDescriptor(ActionButton button, List<PropertyDescriptor> propDescriptors)
        {
            if (button.Parent is TableLayoutPanel)
            {
                // Copying leaves the caller's list unchanged, so the two span entries appear only
                // in this descriptor.
                List<PropertyDescriptor> descriptors = new List<PropertyDescriptor>(propDescriptors);
                descriptors.Add(
                    new ColumnSpanPropertyDescriptor(button,
                        new Attribute[]
                            {
                                CategoryAttribute.Default,
                                new DisplayNameAttribute("ColumnSpan"),
                                new DescriptionAttribute("descr for the column span")
                            })
                    );
                descriptors.Add(
                    new RowSpanPropertyDescriptor(button,
                        new Attribute[]
                            {
                                CategoryAttribute.Default,
                                new DisplayNameAttribute("RowSpan"),
                                new DescriptionAttribute("descr for the row span")
                            })
                    );

                _theObject = button;
                _propertyDescriptors = descriptors;
            }
            else
            {
                // Here the caller's list itself is stored, so later changes to it show up through
                // PropertyDescriptors and the next GetProperties call.
                _theObject = button;
                _propertyDescriptors = propDescriptors;
            }
        }
    }
}
