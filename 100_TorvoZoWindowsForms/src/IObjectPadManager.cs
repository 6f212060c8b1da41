/*
 * Declares what an object pad needs from the application for one kind of object, as properties,
 * events and methods that an implementation backs with its own store. The rows of ObjectTable are
 * the objects, and their ids link the table, the focus and selection properties and GetObject.
 * Filtering comes in three forms: ColumnFilter arrays, AdditionalFilter arrays and one
 * IAdvancedFilter. Sorting comes as ColumnSort arrays, and paging is read from CurrentPage and
 * TotalPagesNumber and moved with the GoTo methods.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace TorvoZo.Windows.Forms
{
	/// <summary>
	/// What an ObjectPadControl asks of the application for one kind of object: the object table it
	/// shows, the filters, sorts and pages it applies, the objects behind the rows and the property
	/// sheets and reports that show them. ObjectPadManager is the base to subclass.
	/// </summary>
	public interface IObjectPadManager
	{
		TypeDisplay MyTypeDisplay { get; }
		TypeDisplay[] HandledTypes { get; }
		int TotalObjectsNumber { get; }
		int FilteredObjectsNumber { get; }
		int CurrentPage { get; }
		int TotalPagesNumber { get; }
		int ObjectTableCancelRefreshTimeout { get; }
		bool AllowMassiveEdition { get; }
		bool AllowAdditionalFilters { get; }
		bool AllowAdvancedFilters { get; }
		bool AllowNavigation { get; }
		bool AllowMultiSort { get; }
		DataTable ObjectTable { get; }
		/// <summary>
		/// Names the ObjectTable column whose value in a row is that row's id, the value an
		/// IStorableObject gives as UniqueId; FocusedId, SelectedIds and BoldIds hold such ids.
		/// </summary>
		string ObjectIdProperty { get; }
		List<OneToOneRelationStruct> AdditionalReports { get; }
		IAdvancedFilter[] AdvancedFilters { get; }
		IObjectPadManager AdvancedFilterPadManager { get; }
		object FocusedId { get; set; }
		IStorableObject FocusedObject { get; }
		object[] SelectedIds { get; set; }
		object[] BoldIds { get; set; }
		ColumnFilter[] DefaultColumnFilters { get; }
		AdditionalFilter[] DefaultAdditionalFilters { get; }
		IAdvancedFilter DefaultAdvancedFilter { get; }
		bool OpenEnabled { get; }
		bool AddEnabled { get; }
		bool DuplicateEnabled { get; }
		bool DeleteEnabled { get; }
		string AcceptButtonText { get; }
		bool ObjectTableCancelRefreshEnabled { get; }
		FormWindowState PropertySheetWindowState { get; }
		Point PropertySheetLocation { get; }
		bool AllowGridReport { get; }
		bool AllowReportSheet { get; }

		event EventHandler TotalObjectsNumberChanged;
		event EventHandler ObjectTableChanged;
		event EventHandler ObjectTableRefreshing;
		event EventHandler ObjectTableRefreshed;
		event EventHandler AdvancedFiltersChanged;
		event EventHandler AdvancedFilterPadManagerChanged;
		event EventHandler FocusedIdChanged;
		event EventHandler SelectedIdsChanged;
		event EventHandler BoldIdsChanged;

		/// <summary>
		/// The sheet's size comes back through the out parameter, beside the control itself.
		/// </summary>
		PropertySheetControl GetPropertySheetControl(object id, out Size propertySheetSize);
		IStorableObject GetObject(object id);
		/// <summary>
		/// The object picked in this dialog is what a ColumnFilter for the column carries as
		/// FilterObject; null picks the filter on no object.
		/// </summary>
		FilterDialogBase GetFilterDialog(string columnName);
		UserControl GetAdditionalFiltersControl();
		AdditionalFilter[] GetUpdatedAdditionalFilters();
		string GetAdditionalFiltersString(AdditionalFilter[] additionalFilters);
		/// <summary>
		/// Through cancelledByUser, these overloads report whether the user cancelled the
		/// filtering.
		/// </summary>
		void ApplyFilter(IAdvancedFilter advancedFilter, out bool cancelledByUser);
		void ApplyFilter(IAdvancedFilter advancedFilter);
		void ApplyFilter(ColumnFilter[] columnFilters, AdditionalFilter[] additionalFilters, out bool cancelledByUser);
		void ApplyFilter(ColumnFilter[] columnFilters, out bool cancelledByUser);
		void ApplyFilter(ColumnFilter[] columnFilters);
		void ApplySort(ColumnSort[] columnSortObjects);
		void RefreshData();
		ReportDocument GetReportSheet(object objectId);
		ReportDocument GetGridReport();
		ReportDocument GetAdditionalReport(OneToOneRelationStruct additionalReport);
		ColumnDisplay[] GetColumnsToDisplay();
		ColumnSort[] GetDefaultColumnsToSort();
		IStorableObject AddNewObject(Type objectType);
		void GoToFirstPage();
		void GoToPreviousPage();
		void GoToNextPage();
		void GoToLastPage();
	}
}
