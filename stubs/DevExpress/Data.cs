// Stand-in for DevExpress (DevExpress.Data): the sort order of a grid column and the selection
// change event of a grid view.
using System;

namespace DevExpress.Data
{
	public enum ColumnSortOrder { None, Ascending, Descending }

	public delegate void SelectionChangedEventHandler(object sender, SelectionChangedEventArgs e);

	/// <summary>Raised when the selected rows of a view change.</summary>
	public class SelectionChangedEventArgs : EventArgs
	{
	}
}
