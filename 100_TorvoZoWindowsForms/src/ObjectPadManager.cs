/*
 * Default, mostly do-nothing implementation of IObjectPadManager for subclasses to override. Most
 * getters return null, zero or false. Open, Add, Duplicate and Delete default to enabled, and so
 * does multi-sort. The filter, sort, paging and refresh methods are empty. The ApplyFilter
 * overloads chain down to simpler overloads, so a subclass can override only the last one. Change
 * events are raised through protected On... methods that subclasses call, and the FocusedId,
 * SelectedIds and BoldIds setters only raise their event. DoRefresh runs a refresh delegate either
 * directly or through the lazily created AbortableTask.
 */
namespace TorvoZo.Windows.Forms
{
		using System;
		using System.Data;
		using System.Drawing;
		using System.Windows.Forms;
		using System.Collections.Generic;
		using CrystalDecisions.CrystalReports.Engine;
		using CrystalDecisions.Windows.Forms;
		using _Resources = TorvoZo.Resources;
		
		using _prop = Windows.Forms.Properties;


		/// <summary>
		/// Base ObjectPadManager
		/// </summary>
		public class ObjectPadManager : IObjectPadManager
		{
				/// <summary>
				/// Holds default(TypeDisplay) until MyTypeDisplay builds one from a non-null
				/// VisualObject.
				/// </summary>
				private TypeDisplay _myTypeDisplay = default(TypeDisplay);
				/// <summary>
				/// Created on first read of the AbortableTask property and reused after that.
				/// </summary>
				private AbortableTask	_abortableTask;
			
			/// <summary>
			/// Marks the TypeDisplay of the current object(s) in this ObjectPad.
			/// </summary>
			[Obsolete ("From V02.02.00: Use MyTypeDisplay instead.")]
			public virtual IVisualObject VisualObject
			{
				// Returns null in this class, so the legacy branch in MyTypeDisplay runs only when
				// a subclass overrides VisualObject.
				get { return null; }
			}
			/// <summary>
			/// Marks the TypeDisplay of the current object(s) in this ObjectPad.
			/// </summary>
			public virtual TypeDisplay MyTypeDisplay
			{
				get 
				{
					// With a non-null VisualObject, every read builds a new TypeDisplay and
					// overwrites the cache; otherwise the last built value, or the default, is
					// returned. The owner type passed in is always ObjectPadManager, never the
					// subclass.
					if (VisualObject != null)
					{
						IVisualObject visualObject = VisualObject;
						_myTypeDisplay = new TypeDisplay (typeof (ObjectPadManager), visualObject.TypeSingularText, visualObject.TypePluralText, visualObject.TypeIcon, visualObject.TypeImage, visualObject.TypeGlossaryDefiniton);
					}
					return _myTypeDisplay;
				}
			}
			/// <summary>
			/// Contains all handled types (filter, report ...)
			/// </summary>
			public virtual TypeDisplay[] HandledTypes
			{
				 get	{ return null;	}
			}
			public virtual	int	TotalObjectsNumber
			{
					get
					{
							return	0;
					}
			}
			public virtual	int	FilteredObjectsNumber
			{
					get
					{
							return	0;
					}
			}
			public virtual	int	CurrentPage
			{
					get
					{
							return	0;
					}
			}
			public virtual	int	TotalPagesNumber
			{
					get
					{
							return	0;
					}
			}
			public virtual	int	ObjectTableCancelRefreshTimeout
			{
					// DoRefresh passes this value to DoAbortableWork as its timeout.
					get	{	return	5;	}
			}
			public virtual	bool	AllowMassiveEdition
			{
					get {	return false;	}
			}
			/// <summary>
			/// The obsolete Is... properties read the matching Allow... property, so overriding
			/// Allow... changes both.
			/// </summary>
			[Obsolete ("From V02.03.03: Use AllowMassiveEdition property instead!")]
			public virtual	bool	IsMassiveEditionAllowed
			{
					get { return AllowMassiveEdition; }
			}
			public virtual	bool	AllowAdditionalFilters
			{
					get {	return false;	}
			}
			[Obsolete ("From V02.03.03: Use AllowAdditionalFilters property instead!")]
			public virtual	bool	IsAdditionalFiltersAllowed
			{
					get { return AllowAdditionalFilters; }
			}
			public virtual	bool	AllowAdvancedFilters
			{	
					get {	return false;	}
			}
			[Obsolete ("From V02.03.03: Use AllowAdvancedFilters property instead!")]
			public virtual	bool	IsAdvancedFilterAllowed
			{
					get { return AllowAdvancedFilters; }
			}
			public virtual	bool	AllowNavigation
			{	
					get {	return false;	}
			}
			[Obsolete ("From V02.03.03: Use AllowNavigation property instead!")]
			public virtual	bool	IsNavigationAllowed
			{
					get { return AllowNavigation; }
			}
			public virtual  bool    AllowMultiSort
			{
					get { return true;	}
			}
			public virtual	DataTable	ObjectTable
			{
				 get	{ return null;	}
			}
			public virtual	string	ObjectIdProperty
			{
				 get	{ return null;	}
			}
			public virtual	List<OneToOneRelationStruct>	AdditionalReports
			{
					get	{	return	null;	}
			}
			public virtual	IAdvancedFilter[]	AdvancedFilters
			{
					get	{	return	null;	}
			}
			public virtual	IObjectPadManager	AdvancedFilterPadManager
			{
					get	{	return null;	}
			}
			public virtual	object	FocusedId
			{
					get { return null; }
					// The value is discarded and the getter still returns null; only
					// FocusedIdChanged is raised, so a subclass must store the id itself.
					set { OnFocusedIdChanged (EventArgs.Empty); }
			}
			public virtual	IStorableObject	FocusedObject
			{
					get	{	return null;	}
			}
			public virtual	object[] SelectedIds
			{
					get	{	return null;	}
					// Like FocusedId, this setter only raises its change event.
					set { OnSelectedIdsChanged (EventArgs.Empty); }
			}
			public virtual	object[] BoldIds
			{
					get	{	return null;	}
					set { OnBoldIdsChanged (EventArgs.Empty); }
			}
			public virtual	ColumnFilter[] DefaultColumnFilters
			{
					get	{	return null; }
			}
			public virtual	AdditionalFilter[] DefaultAdditionalFilters
			{
					get	{	return null;	}
			}
			public virtual	IAdvancedFilter	DefaultAdvancedFilter
			{
					get	{	return null;	}
			}
			/// <summary>
			/// These four actions are enabled unless a subclass returns false.
			/// </summary>
			public virtual	bool	OpenEnabled
			{
					get	{	return	true;	}
			}
			public virtual	bool	AddEnabled
			{
					get	{	return	true;	}
			}
			public virtual	bool	DuplicateEnabled
			{
					get	{	return	true;	}
			}
			public virtual	bool	DeleteEnabled
			{
					get	{	return	true;	}
			}
			public virtual	string	AcceptButtonText
			{
					// Null keeps the form's default accept caption, since ObjectPadForm ignores
					// null or empty text.
					get	{	return	null;	}
			}
			public virtual	bool	ObjectTableCancelRefreshEnabled
			{
					get	{	return	false;	}
			}
			public virtual	FormWindowState	PropertySheetWindowState
			{
					get	{	return	FormWindowState.Normal;	}
			}
			public virtual	Point	PropertySheetLocation
			{
					get	{	return	Point.Empty;	}
			}
			public virtual	bool	AllowGridReport
			{
					get	{	return false;	}
			}
			public virtual	bool	AllowReportSheet
			{
					get	{	return	false;	}
			}
			/// <summary>
			/// Subclasses cannot invoke these events directly, so each one has a protected On...
			/// method that raises it only when handlers are attached.
			/// </summary>
			public virtual	event EventHandler	TotalObjectsNumberChanged;
			protected virtual void OnTotalObjectsNumberChanged (EventArgs e)
			{
					if (TotalObjectsNumberChanged != null)	TotalObjectsNumberChanged (this, e);
			}
			
			public virtual	event EventHandler	ObjectTableChanged;
			protected virtual void OnObjectTableChanged (EventArgs e)
			{
					if (ObjectTableChanged != null)	ObjectTableChanged (this, e);
			}
		/// <summary>
		/// Occurs as soon as Refreshing of objecttable is started
		/// </summary>
			public virtual	event EventHandler	ObjectTableRefreshing;
			protected virtual void OnObjectTableRefreshing (EventArgs e)
			{
					if (ObjectTableRefreshing != null)	ObjectTableRefreshing (this, e);
			}
		/// <summary>
		/// Occurs as soon as Refreshing of objecttable is finished
		/// </summary>
		public virtual	event EventHandler	ObjectTableRefreshed;
			/// <summary>
			/// Raises ObjectTableRefreshed, the counterpart of OnObjectTableRefreshing.
			/// </summary>
			protected virtual void OnObjectTableRefreshedChanged (EventArgs e)
			{
					if (ObjectTableRefreshed != null)	ObjectTableRefreshed (this, e);
			}
			public virtual	event EventHandler	AdvancedFiltersChanged;
			protected virtual void OnAdvancedFiltersChanged (EventArgs e)
			{
					if (AdvancedFiltersChanged != null)	AdvancedFiltersChanged (this, e);
			}
			public virtual	event EventHandler	AdvancedFilterPadManagerChanged;
			protected virtual void OnAdvancedFilterPadManagerChanged (EventArgs e)
			{
					if (AdvancedFilterPadManagerChanged != null)	AdvancedFilterPadManagerChanged (this, e);
			}
			public virtual	event EventHandler	FocusedIdChanged;
			protected virtual void OnFocusedIdChanged (EventArgs e)
			{
					if (FocusedIdChanged != null)	FocusedIdChanged (this, e);
			}
			public virtual	event EventHandler	SelectedIdsChanged;
			protected virtual void OnSelectedIdsChanged (EventArgs e)
			{
					if (SelectedIdsChanged != null)	SelectedIdsChanged (this, e);
			}
			public virtual	event EventHandler	BoldIdsChanged;
			protected virtual void OnBoldIdsChanged (EventArgs e)
			{
					if (BoldIdsChanged != null)	BoldIdsChanged (this, e);
			}
			/// <summary>
			/// Start WaitingDialog for Search and Add
			/// </summary>
			public virtual string WaitingMessage { get; set; }

			/// <summary>
			/// Not virtual, so every subclass shares this lazy creation and a single instance per
			/// manager.
			/// </summary>
			public	AbortableTask AbortableTask
			{
				get
				{
					if (_abortableTask == null)
					{
						_abortableTask = new AbortableTask ();
					}
					return _abortableTask;
				}
			}
		
			/// <summary>
			/// The out size is set to default(Size), meaning 0 by 0, and no control is returned.
			/// </summary>
			public virtual	PropertySheetControl	GetPropertySheetControl (object id, out Size propertySheetSize)
			{
					propertySheetSize = default (Size);
					return null;
			}
			public virtual	IStorableObject	GetObject (object id)
			{
					return null;
			}
			public virtual	FilterDialogBase	GetFilterDialog (string columnName)
			{
					return null;
			}
			public virtual	UserControl	GetAdditionalFiltersControl ()
			{
					return null;
			}
			public virtual	AdditionalFilter[]	GetUpdatedAdditionalFilters ()
			{
					return null;
			}
			public virtual	string	GetAdditionalFiltersString (AdditionalFilter[] additionalFilters)
			{
					// Ignores its argument and returns the same localized text whatever filters
					// are passed.
					return _Resources.Localization.GetText (_prop.Resources.ObjectPadManager_AdditionalFiltersSpecified, "ObjectPadManager_AdditionalFiltersSpecified");
			}
			/// <summary>
			/// Sets cancelledByUser to false and hands off to the one-argument overload, which is
			/// empty here.
			/// </summary>
			public virtual	void	ApplyFilter (IAdvancedFilter advancedFilter, out bool cancelledByUser)
			{
					cancelledByUser = false;
					ApplyFilter (advancedFilter);
			}
			public virtual	void	ApplyFilter (IAdvancedFilter advancedFilter)
			{
			}
			/// <summary>
			/// additionalFilters are dropped. For example, ApplyFilter(cols, adds, out c) calls
			/// ApplyFilter(cols, out c), which sets c to false and calls ApplyFilter(cols).
			/// </summary>
			public virtual	void	ApplyFilter (ColumnFilter[] columnFilters, AdditionalFilter[] additionalFilters, out bool cancelledByUser)
			{
					ApplyFilter (columnFilters, out cancelledByUser);
			}
			public virtual	void	ApplyFilter (ColumnFilter[] columnFilters, out bool cancelledByUser)
			{
					cancelledByUser = false;
					ApplyFilter (columnFilters);
			}
			public virtual	void	ApplyFilter (ColumnFilter[] columnFilters)
			{
			}
			public virtual	void	ApplySort (ColumnSort[] columnSortObjects)
			{
			}
			public virtual	void	RefreshData ()
			{
			}
			public virtual	ReportDocument	GetReportSheet (object objectId)
			{
					return null;
			}
			public virtual	ReportDocument	GetGridReport ()
			{
					return null;
			}
			public virtual	ReportDocument	GetAdditionalReport (OneToOneRelationStruct additionalReport)
			{
					return null;
			}
			public virtual	ColumnDisplay[] GetColumnsToDisplay ()
			{
					return null;
			}
			public virtual	ColumnSort[]	GetDefaultColumnsToSort ()
			{
					return null;
			}
			public virtual	IStorableObject	AddNewObject (Type objectType)
			{
					return	null;
			}
			/// <summary>
			/// The paging methods are empty, and CurrentPage and TotalPagesNumber stay 0.
			/// </summary>
			public virtual	void	GoToFirstPage ()
			{
			}
			public virtual	void	GoToPreviousPage ()
			{
			}
			public virtual	void	GoToNextPage ()
			{
			}
			public virtual	void	GoToLastPage ()
			{
			}

			/// <summary>
			/// When ObjectTableCancelRefreshEnabled is true, the delegate runs through
			/// DoAbortableWork with ObjectTableCancelRefreshTimeout, and its bool result becomes
			/// cancelledByUser. With the defaults here (false), the delegate runs directly on the
			/// calling thread and cancelledByUser is false.
			/// </summary>
			protected virtual void DoRefresh (AbortableTask.Worker refreshDelegate, out bool cancelledByUser)
			{
			if (ObjectTableCancelRefreshEnabled)
			{
				cancelledByUser = this.AbortableTask.DoAbortableWork (refreshDelegate, ObjectTableCancelRefreshTimeout);
			}
			else
			{
				refreshDelegate ();
				cancelledByUser = false;
			}
		}
	}

		/// <summary>
		/// Event data for a report hyperlink click: a report, the clicked object's name, type and
		/// value, the link value, and a settable NewReportDocument.
		/// </summary>
		public class HyperLinkClickEventArgs : EventArgs
		{
				public ReportDocument	ReportDocument	{	get;	set;	}
				public string			ObjectName		{	get;	set;	}
				public ObjectType		ObjectType	{	get;	set;	}
				public string			ObjectValue		{	get;	set;	}
				public string			HyperLinkValue	{	get;	set;	}
				public ReportDocument	NewReportDocument	{	get;	set;	}
		}
}
