// Stand-in for ComponentOne C1TrueDBGrid (C1.Win.C1TrueDBGrid): a column's value items, the list
// of stored values with the text shown for each (Translate), offered in a combo box or shown as a
// check box (Presentation).
using System;
using System.Collections;
using System.Collections.Generic;

namespace C1.Win.C1TrueDBGrid
{
	public class ValueItem
	{
		public ValueItem() { }
		public ValueItem(object value, object displayValue) { Value = value; DisplayValue = displayValue; }

		/// <summary>The value stored in the data source.</summary>
		public object Value { get; set; }
		/// <summary>The text shown for it when the column translates.</summary>
		public object DisplayValue { get; set; }
	}

	public class ValueItemCollection : IEnumerable
	{
		private readonly List<ValueItem> _items = new List<ValueItem>();
		private readonly Action _changed;

		internal ValueItemCollection(Action changed) { _changed = changed; }

		public int Count { get { return _items.Count; } }
		public ValueItem this[int index] { get { return _items[index]; } }

		public int Add(ValueItem item) { _items.Add(item); _changed(); return _items.Count - 1; }
		public void Clear() { _items.Clear(); _changed(); }
		public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
	}

	public class ValueItems
	{
		private readonly Action _changed;
		private bool _translate;
		private PresentationEnum _presentation = PresentationEnum.Normal;
		private int _maxComboItems = 5;

		internal ValueItems(Action changed)
		{
			_changed = changed;
			Values = new ValueItemCollection(changed);
		}

		public ValueItemCollection Values { get; private set; }

		/// <summary>Shows each stored value as the DisplayValue of its item.</summary>
		public bool Translate { get { return _translate; } set { _translate = value; _changed(); } }

		public PresentationEnum Presentation { get { return _presentation; } set { _presentation = value; _changed(); } }

		/// <summary>Refuses a typed value that is not one of the items.</summary>
		public bool Validate { get; set; }

		/// <summary>A click on a cell of the column puts the next item's value in it.</summary>
		public bool CycleOnClick { get; set; }

		/// <summary>Number of items the drop-down list shows at once.</summary>
		public int MaxComboItems { get { return _maxComboItems; } set { _maxComboItems = value; _changed(); } }

		/// <summary>The item whose Value matches a stored value (compared as text; an enum value as its number), or null.</summary>
		internal ValueItem FindByValue(object value)
		{
			string text = ToText(value is Enum ? Convert.ToInt64(value) : value);
			foreach (ValueItem item in Values)
				if (ToText(item.Value is Enum ? Convert.ToInt64(item.Value) : item.Value) == text) return item;
			return null;
		}

		/// <summary>The item whose DisplayValue matches a text, or null.</summary>
		internal ValueItem FindByDisplay(string text)
		{
			foreach (ValueItem item in Values)
				if (ToText(item.DisplayValue) == text) return item;
			return null;
		}

		internal static string ToText(object value)
		{
			return value == null || value is DBNull ? "" : Convert.ToString(value);
		}
	}
}
