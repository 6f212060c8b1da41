// Stand-in for the MyXaml parser: it builds the objects described by a MyXaml file. An element
// is an object of the type named by its local name in the CLR namespace of its XML namespace
// (xmlns="System.Windows.Forms", xmlns:torvozo="TorvoZo.Windows.Forms"); def:Name names it,
// ref:Name takes up an object named before. Attributes set properties (through the type's
// converter, invariant culture) or, as "{Object.Method}", bind events. A child element named
// after a property of its parent gives that property: its children are added to a collection
// (a dictionary takes Key/Value entries; a TableLayoutPanelEntry puts its Control in a cell), or
// the one child is the value. Other child elements are objects of the same name scope.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;

namespace MyXaml
{
	public class Parser
	{
		private const string DefinitionNamespace = "Definition";
		private const string ReferenceNamespace = "Reference";

		private Dictionary<string, object> _names;

		/// <summary>
		/// Builds the object named objectName (def:Name) among the elements under the file's root;
		/// null when there is none.
		/// </summary>
		public object Instantiate(string fileName, string objectName)
		{
			XmlDocument document = new XmlDocument();
			document.XmlResolver = null;
			document.Load(fileName);
			_names = new Dictionary<string, object>();
			foreach (XmlNode node in document.DocumentElement.ChildNodes)
			{
				XmlElement element = node as XmlElement;
				if (element != null && element.GetAttribute("Name", DefinitionNamespace) == objectName)
				{
					return Build(element);
				}
			}
			return null;
		}

		private object Build(XmlElement element)
		{
			string reference = element.GetAttribute("Name", ReferenceNamespace);
			object target;
			if (reference.Length > 0)
			{
				if (!_names.TryGetValue(reference, out target))
					throw new XmlException("No object named '" + reference + "' before it is referred to.");
			}
			else
			{
				target = Create(element);
				if (target is string || target is Image) return target;
				string name = element.GetAttribute("Name", DefinitionNamespace);
				if (name.Length > 0)
				{
					_names[name] = target;
					PropertyInfo nameProperty = target.GetType().GetProperty("Name", typeof(string));
					if (nameProperty != null && nameProperty.CanWrite) nameProperty.SetValue(target, name, null);
				}
			}
			foreach (XmlAttribute attribute in element.Attributes)
			{
				if (attribute.Prefix == "xmlns" || attribute.Name == "xmlns" || attribute.NamespaceURI == DefinitionNamespace || attribute.NamespaceURI == ReferenceNamespace)
					continue;
				SetMember(target, attribute.LocalName, attribute.Value);
			}
			foreach (XmlNode node in element.ChildNodes)
			{
				XmlElement child = node as XmlElement;
				if (child == null) continue;
				PropertyInfo property = target.GetType().GetProperty(child.LocalName);
				if (property != null)
					SetPropertyElement(target, property, child);
				else
					Build(child);
			}
			return target;
		}

		private static object Create(XmlElement element)
		{
			switch (element.LocalName)
			{
				case "String":
					return element.InnerText;
				case "Bitmap":
					return new Bitmap(new MemoryStream(Convert.FromBase64String(element.InnerText)));
			}
			string typeName = element.NamespaceURI + "." + element.LocalName;
			foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
			{
				Type type = assembly.GetType(typeName);
				if (type != null) return Activator.CreateInstance(type);
			}
			throw new XmlException("Unknown type '" + typeName + "'.");
		}

		private void SetMember(object target, string name, string text)
		{
			Type type = target.GetType();
			EventInfo eventInfo = type.GetEvent(name);
			if (eventInfo != null && text.StartsWith("{") && text.EndsWith("}"))
			{
				string[] parts = text.Substring(1, text.Length - 2).Split('.');
				object handler;
				if (parts.Length != 2 || !_names.TryGetValue(parts[0], out handler))
					throw new XmlException("No event handler '" + text + "'.");
				eventInfo.AddEventHandler(target, Delegate.CreateDelegate(eventInfo.EventHandlerType, handler, parts[1]));
				return;
			}
			PropertyInfo property = type.GetProperty(name);
			if (property == null || !property.CanWrite)
				throw new XmlException("No property '" + name + "' to set on " + type.Name + ".");
			property.SetValue(target, ConvertText(text, property.PropertyType), null);
		}

		private static object ConvertText(string text, Type type)
		{
			if (type == typeof(string)) return text;
			return TypeDescriptor.GetConverter(type).ConvertFromInvariantString(text);
		}

		private void SetPropertyElement(object target, PropertyInfo property, XmlElement element)
		{
			object value = property.GetValue(target, null);
			StringDictionary strings = value as StringDictionary;
			IDictionary dictionary = value as IDictionary;
			IList list = value as IList;
			foreach (XmlNode node in element.ChildNodes)
			{
				XmlElement child = node as XmlElement;
				if (child == null) continue;
				if (strings != null)
				{
					strings.Add(child.GetAttribute("Key"), child.GetAttribute("Value"));
				}
				else if (dictionary != null)
				{
					dictionary.Add(child.GetAttribute("Key"), child.GetAttribute("Value"));
				}
				else if (list != null && target is TableLayoutPanel && child.LocalName == "TableLayoutPanelEntry")
				{
					AddCell((TableLayoutPanel)target, child);
				}
				else if (list != null)
				{
					bool isReference = child.GetAttribute("Name", ReferenceNamespace).Length > 0;
					object item = Build(child);
					if (!isReference) list.Add(item);
				}
				else
				{
					property.SetValue(target, Build(child), null);
				}
			}
		}

		/// <summary>The control of a TableLayoutPanelEntry, in its column and row, over its spans.</summary>
		private void AddCell(TableLayoutPanel panel, XmlElement entry)
		{
			foreach (XmlNode node in entry.ChildNodes)
			{
				XmlElement wrapper = node as XmlElement;
				if (wrapper == null || wrapper.LocalName != "Control") continue;
				foreach (XmlNode inner in wrapper.ChildNodes)
				{
					XmlElement controlElement = inner as XmlElement;
					if (controlElement == null) continue;
					Control control = (Control)Build(controlElement);
					panel.Controls.Add(control, ReadInt(entry, "Column", 0), ReadInt(entry, "Row", 0));
					panel.SetColumnSpan(control, ReadInt(entry, "ColumnSpan", 1));
					panel.SetRowSpan(control, ReadInt(entry, "RowSpan", 1));
				}
			}
		}

		private static int ReadInt(XmlElement element, string name, int defaultValue)
		{
			string text = element.GetAttribute(name);
			return text.Length == 0 ? defaultValue : int.Parse(text, CultureInfo.InvariantCulture);
		}
	}
}
