using System;
using System.Reflection;
using System.Runtime.Serialization;
using System.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>
    /// Serializes a copied button's cursor by its name in <see cref="Cursors"/> (Default, Hand, ...):
    /// Mono's Cursor cannot serialize a standard cursor itself, which Copy asks for. Another cursor
    /// is left out, so the pasted button takes its panel's.
    /// </summary>
    internal class CursorSurrogate : ISerializationSurrogate
    {
        public void GetObjectData(object obj, SerializationInfo info, StreamingContext context)
        {
            string name = null;
            foreach (PropertyInfo cursor in typeof(Cursors).GetProperties(BindingFlags.Public | BindingFlags.Static))
            {
                if (cursor.GetValue(null, null) == obj) name = cursor.Name;
            }
            info.AddValue("Name", name);
        }

        public object SetObjectData(object obj, SerializationInfo info, StreamingContext context, ISurrogateSelector selector)
        {
            string name = info.GetString("Name");
            return name == null ? null : typeof(Cursors).GetProperty(name).GetValue(null, null);
        }
    }
}
