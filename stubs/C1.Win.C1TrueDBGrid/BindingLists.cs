// Part of the stand-ins for ComponentOne C1TrueDBGrid and DevExpress's grid (DevExpress.csproj links it): finds the rows and the fields of a data source
// (Mono's ListBindingHelper does not).
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Reflection;

namespace C1.Win.C1TrueDBGrid
{
	internal static class BindingLists
	{
		/// <summary>The list of rows of a data source (a DataTable's view, a DataSet's table, a list).</summary>
		internal static IList GetList(object dataSource, string dataMember)
		{
			if (dataSource == null) return null;
			DataSet set = dataSource as DataSet;
			if (set != null && !string.IsNullOrEmpty(dataMember))
				return set.Tables.Contains(dataMember) ? set.Tables[dataMember].DefaultView : null;
			IListSource source = dataSource as IListSource;
			IList list = source != null ? source.GetList() : dataSource as IList;
			if (list == null)
			{
				IEnumerable items = dataSource as IEnumerable;
				list = new ArrayList();
				if (items != null && !(dataSource is string)) foreach (object item in items) list.Add(item);
				else list.Add(dataSource);
			}
			if (!string.IsNullOrEmpty(dataMember) && list.Count > 0)
			{
				PropertyDescriptor member = GetItemProperties(list).Find(dataMember, true);
				if (member != null) return GetList(member.GetValue(list[0]), "");
			}
			return list;
		}

		/// <summary>The fields of the rows of a list.</summary>
		internal static PropertyDescriptorCollection GetItemProperties(IList list)
		{
			if (list == null) return PropertyDescriptorCollection.Empty;
			ITypedList typed = list as ITypedList;
			if (typed != null) return typed.GetItemProperties(null);
			Type itemType = ItemType(list);
			if (itemType != null && itemType != typeof(object)) return TypeDescriptor.GetProperties(itemType);
			return list.Count > 0 && list[0] != null ? TypeDescriptor.GetProperties(list[0]) : PropertyDescriptorCollection.Empty;
		}

		private static Type ItemType(IList list)
		{
			if (list is Array) return list.GetType().GetElementType();
			foreach (PropertyInfo p in list.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
				if (p.Name == "Item" && p.GetIndexParameters().Length == 1 && p.GetIndexParameters()[0].ParameterType == typeof(int))
					return p.PropertyType;
			return null;
		}
	}
}
