using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// How a kind of object is shown to the user: its names, icon, picture and glossary definition.
	/// </summary>
	public struct TypeDisplay
	{
		public TypeDisplay(Type type, string singularText, string pluralText, Icon icon, Image image, string glossaryDefinition)
			: this()
		{
			Type = type;
			SingularText = singularText;
			PluralText = pluralText;
			Icon = icon;
			Image = image;
			GlossaryDefinition = glossaryDefinition;
		}

		/// <summary>One name for one or several objects; the picture is the icon's.</summary>
		public TypeDisplay(Type type, string text, Icon icon, string glossaryDefinition)
			: this(type, text, text, icon, icon == null ? null : icon.ToBitmap(), glossaryDefinition)
		{
		}

		public Type Type { get; private set; }
		public string SingularText { get; private set; }
		public string PluralText { get; private set; }
		public Icon Icon { get; private set; }
		public Image Image { get; private set; }
		public string GlossaryDefinition { get; private set; }
	}

	/// <summary>The former form of TypeDisplay, kept for the managers written against it.</summary>
	[Obsolete("From V02.02.00: Use TypeDisplay instead.")]
	public interface IVisualObject
	{
		string TypeSingularText { get; }
		string TypePluralText { get; }
		Icon TypeIcon { get; }
		Image TypeImage { get; }
		string TypeGlossaryDefiniton { get; }
	}

#pragma warning disable 0612, 0618
	/// <summary>The IVisualObject of a PropertySheetControl, read from its TypeDisplay.</summary>
	internal class VisualObjectForPropertySheetControl : IVisualObject
	{
		private readonly TypeDisplay _typeDisplay;

		public VisualObjectForPropertySheetControl(TypeDisplay typeDisplay)
		{
			_typeDisplay = typeDisplay;
		}

		public string TypeSingularText { get { return _typeDisplay.SingularText; } }
		public string TypePluralText { get { return _typeDisplay.PluralText; } }
		public Icon TypeIcon { get { return _typeDisplay.Icon; } }
		public Image TypeImage { get { return _typeDisplay.Image; } }
		public string TypeGlossaryDefiniton { get { return _typeDisplay.GlossaryDefinition; } }
	}
#pragma warning restore 0612, 0618

	/// <summary>An object that is kept in a store: saved, read back and deleted there.</summary>
	public interface IDataManager
	{
		void Delete();
		/// <summary>Reads the object back from the store, dropping the changes not saved.</summary>
		void Retrieve();
		void Save();
		/// <summary>Raised when the object has changes to save.</summary>
		event EventHandler SaveRequired;
	}

	/// <summary>An object shown by an object pad and edited by a property sheet.</summary>
	public interface IStorableObject : IDataManager, ICloneable
	{
		/// <summary>The object's id: the value of the manager's ObjectIdProperty column in its row.</summary>
		object UniqueId { get; }
	}

	/// <summary>A list of objects, one of which is the favourite.</summary>
	public class ObjectCollectionWithFavourite : CollectionBase
	{
		private object _favouriteObject;

		public object FavouriteObject
		{
			get { return _favouriteObject; }
			set { _favouriteObject = value; }
		}

		public object this[int index]
		{
			get { return List[index]; }
		}

		public int Add(object value)
		{
			return List.Add(value);
		}

		/// <summary>The favourite leaves the list with its object.</summary>
		protected override void OnRemoveComplete(int index, object value)
		{
			if (Equals(value, _favouriteObject))
			{
				_favouriteObject = null;
			}
		}

		protected override void OnClearComplete()
		{
			_favouriteObject = null;
		}
	}

	/// <summary>A value with the name it is shown under (a report of a list, a choice of a combo box).</summary>
	public struct OneToOneRelationStruct
	{
		public OneToOneRelationStruct(object value, string displayedName)
			: this()
		{
			Value = value;
			DisplayedName = displayedName;
		}

		public object Value { get; private set; }
		public string DisplayedName { get; private set; }

		public override string ToString()
		{
			return DisplayedName;
		}
	}

	/// <summary>A filter the manager offers as a whole (the advanced filter list); its ToString names it.</summary>
	public interface IAdvancedFilter
	{
	}

	/// <summary>The value a column of the object pad is filtered on.</summary>
	public class ColumnFilter
	{
		public ColumnFilter(string columnName, object filterObject)
		{
			ColumnName = columnName;
			FilterObject = filterObject;
		}

		public string ColumnName { get; private set; }
		/// <summary>The text typed in the filter row, or the object picked in the column's filter dialog.</summary>
		public object FilterObject { get; private set; }
	}

	/// <summary>A filter condition built by the manager's additional filters control and read back by the manager.</summary>
	public class AdditionalFilter
	{
	}

	/// <summary>A column the object pad is sorted on.</summary>
	public class ColumnSort
	{
		public ColumnSort(string columnName, ListSortDirection sortDirection)
		{
			ColumnName = columnName;
			SortDirection = sortDirection;
		}

		public string ColumnName { get; private set; }
		public ListSortDirection SortDirection { get; private set; }
	}

	/// <summary>How a column of the object table is shown: caption, format, width, filter and sort.</summary>
	public class ColumnDisplay
	{
		public ColumnDisplay(string columnName, string caption, int width)
		{
			ColumnName = columnName;
			Caption = caption;
			Width = width;
			AllowFilter = true;
			AllowFilterString = true;
			AllowSort = true;
		}

		public string ColumnName { get; private set; }
		public string Caption { get; set; }
		/// <summary>The display format string (empty: the value's own text).</summary>
		public string Format { get; set; }
		public int Width { get; set; }
		/// <summary>The filter row has an editor for this column.</summary>
		public bool AllowFilter { get; set; }
		/// <summary>A text can be typed in this column's filter cell (else only its filter dialog sets it).</summary>
		public bool AllowFilterString { get; set; }
		public bool AllowSort { get; set; }
		/// <summary>This column's filter cell takes the focus when the pad is shown.</summary>
		public bool FocusedOnDisplay { get; set; }
	}

	/// <summary>What to do with the changes of the open property sheets when they close.</summary>
	public enum SaveOption
	{
		WithSave,
		WithoutSave,
		WithQuestion,
	}

	/// <summary>A form an object pad or property sheet opens (property sheet, preview, filter dialog).</summary>
	public class FormOpenEventArgs : EventArgs
	{
		public FormOpenEventArgs(Form form)
		{
			MyForm = form;
		}

		public Form MyForm { get; private set; }
	}

	/// <summary>A form an object pad opened and that is closed.</summary>
	public class FormCloseEventArgs : EventArgs
	{
		public FormCloseEventArgs(Form form)
		{
			MyForm = form;
		}

		public Form MyForm { get; private set; }
	}
}
