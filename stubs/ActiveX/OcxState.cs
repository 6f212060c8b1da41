// Stand-in for the persisted state of an ActiveX control (the OcxState a form's designer loads from
// its resources). Mono's AxHost.State keeps nothing, so the stand-in controls read their design-time
// properties from this one: plain text, one "Name=Value" a line. A name that is a property of the
// control sets it (numbers, True/False, enum names or numbers); the controls read repeated names
// such as Button= or Panel= as the items of their collections. In a form's .resx:
//   <data name="MyToolbar.OcxState" type="ActiveX.OcxState, ActiveX"><value>Button=cmdConfig|Config
//   Button=cmdHeelList|Heels</value></data>
// A form whose resources hold no entry gives Nothing, which the controls accept too.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Reflection;

namespace ActiveX
{
    [Serializable]
    [TypeConverter(typeof(OcxState.Converter))]
    public class OcxState : System.Windows.Forms.AxHost.State
    {
        private readonly List<KeyValuePair<string, string>> properties = new List<KeyValuePair<string, string>>();

        public OcxState(string text) : base(new MemoryStream(), 1, false, null)
        {
            foreach (string line in (text ?? "").Split('\n'))
            {
                int eq = line.IndexOf('=');
                if (eq > 0)
                    properties.Add(new KeyValuePair<string, string>(line.Substring(0, eq).Trim(), line.Substring(eq + 1).Trim()));
            }
        }

        /// <summary>Reads the state from a file of the same text (a ResXFileRef).</summary>
        public OcxState(Stream stream) : this(new StreamReader(stream).ReadToEnd()) { }

        public IList<KeyValuePair<string, string>> Properties { get { return properties; } }

        /// <summary>
        /// Applies the state to a control: each name goes to read(name, value) first, then, if that
        /// returns false, to the control's property of that name.
        /// </summary>
        public static void Apply(System.Windows.Forms.AxHost.State state, object control, Func<string, string, bool> read)
        {
            OcxState own = state as OcxState;
            if (own == null) return;
            foreach (KeyValuePair<string, string> p in own.properties)
            {
                if (read != null && read(p.Key, p.Value)) continue;
                PropertyInfo info = null;
                for (Type t = control.GetType(); info == null && t != null; t = t.BaseType)
                    info = t.GetProperty(p.Key, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase | BindingFlags.DeclaredOnly);
                if (info == null || !info.CanWrite)
                    throw new ArgumentException("OcxState: " + control.GetType().Name + " has no property " + p.Key);
                info.SetValue(control, ConvertValue(p.Value, info.PropertyType), null);
            }
        }

        public static object ConvertValue(string value, Type type)
        {
            if (type.IsEnum)
            {
                int number;
                if (int.TryParse(value, out number)) return Enum.ToObject(type, number);
                return Enum.Parse(type, value, true);
            }
            return TypeDescriptor.GetConverter(type).ConvertFromInvariantString(value);
        }

        public class Converter : TypeConverter
        {
            public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
            {
                return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
            }

            public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
            {
                string text = value as string;
                return text != null ? new OcxState(text) : base.ConvertFrom(context, culture, value);
            }
        }
    }
}
