    /*
     * Abstract dispatcher for IObjectPadService with no logic of its own. Each member packs its
     * parameters into an object array in declaration order, hands them with its own MethodBase to
     * ServicesHelper, and casts the object that comes back. Four members go through
     * CallMethodWithIntersection: the two rights queries, GetColumnsToDisplay and
     * SetAdditionalFiltersAttributes. CallMethodWithUnion serves the save and retrieve members for
     * sorts, filters and additional filter attributes, plus GetAdditionalFiltersAttributeTypes,
     * GetDefaultColumnsToSort and GetAdditionalReports; everything else uses CallMethod. It is not
     * a singleton, so each subclass instance owns its own RegisteredServices list.
     */
    using System.Collections.Generic;
    using System.Data;
    using System.Reflection;
    using CrystalDecisions.CrystalReports.Engine;
    using Torvozo.Helpers;

    namespace Torvozo.Services
    {
        public abstract class ObjectPadServiceManager : IObjectPadService
        {
            /// <summary>
            /// Stays null until RegisteredServices is first read.
            /// </summary>
            private List<IObjectPadService> _registeredServices;

            /// <summary>
            /// Created on first read and held per instance. Providers are registered by adding them
            /// to this list, and every method below reads it at call time.
            /// </summary>
            public List<IObjectPadService> RegisteredServices
            {
                get
                {
                    if (_registeredServices == null)
                    {
                        _registeredServices = new List<IObjectPadService>();
                    }

                    return _registeredServices;
                }
            }

            /// <summary>
            /// The enum argument is boxed into the object array. The helper's result is cast to
            /// ValidationView, so a null result comes back as null.
            /// </summary>
            public ValidationView GetObjectPadRight(LoginView login, ObjectPadFunctionEnum function)
            {
                return (ValidationView)ServicesHelper.CallMethodWithIntersection(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, function });
            }

            public ValidationView GetObjectRight(LoginView login, ShortView shortObject, ObjectFunctionEnum function)
            {
                return (ValidationView)ServicesHelper.CallMethodWithIntersection(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, shortObject, function });
            }

            /// <summary>
            /// The cast only checks that the result derives from BaseView. Callers have to downcast
            /// to the concrete view themselves.
            /// </summary>
            public BaseView GetFullView(LoginView login, string id)
            {
                return (BaseView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, id });
            }

            public ShortView GetShortView(LoginView login, string id)
            {
                return (ShortView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, id });
            }

            /// <summary>
            /// DuplicateObject, RemoveObject and UpdateObject all pass the login first and the
            /// object second, matching their parameter order, and forward the object as given.
            /// </summary>
            public BaseView DuplicateObject(LoginView login, BaseView baseObject)
            {
                return (BaseView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, baseObject });
            }

            public ValidationView RemoveObject(LoginView login, BaseView baseObject)
            {
                return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, baseObject });
            }

            public ValidationView UpdateObject(LoginView login, BaseView baseObject)
            {
                return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, baseObject });
            }

            /// <summary>
            /// currentPageNumber is boxed as an int. It is not checked against GetPagesQuantity
            /// here, so any range check happens beyond this method.
            /// </summary>
            public DataTable GetDataTable(LoginView login, int currentPageNumber)
            {
                return (DataTable)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, currentPageNumber }); 
            }

            public ColumnToDisplayView[] GetColumnsToDisplay()
            {
              // Passes an empty array for this parameterless call, whereas
              // LoginServiceManager.GetCompanies passes null.
              return (ColumnToDisplayView[])ServicesHelper.CallMethodWithIntersection(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { }); 
            }

            /// <summary>
            /// The only virtual member. A subclass can replace the union-based default, for example
            /// by returning a fixed SortView[].
            /// </summary>
            public virtual SortView[] GetDefaultColumnsToSort()
            {
                return (SortView[])ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { });
            }

            /// <summary>
            /// The helper returns object, so null maps to 0 and a boxed 42 becomes 42. Any non-null
            /// value other than a boxed int makes the unboxing cast throw InvalidCastException.
            /// </summary>
            public int GetObjectsQuantity(LoginView login, bool filtered)
            {
                object result = ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, filtered });
                if (result == null)
                {
                    return 0;
                }

                return (int)result;
            }

            /// <summary>
            /// Uses the same null-to-0 mapping as GetObjectsQuantity, so a result of 0 pages can't
            /// be told apart from no result.
            /// </summary>
            public int GetPagesQuantity(LoginView login)
            {
                object result = ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
                if (result == null)
                {
                    return 0;
                }

                return (int)result;
            }

            /// <summary>
            /// Also returns 0 for a null result, so a 0 here can mean either page 0 or no answer.
            /// </summary>
            public int GetPageFromObject(LoginView login, string objectId)
            {
                object result = ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, objectId });
                if (result == null)
                {
                    return 0;
                }

                return (int)result;
            }

            public ValidationView SetLimitation(LoginView login, ObjectPadLimitationView limitation)
            {
                return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, limitation });
            }

            /// <summary>
            /// Unlike the other members, it takes no login, so only the column name and the boxed
            /// direction reach the services.
            /// </summary>
            public ValidationView SetSortDirection(string columnName, SortEnum sortDirection)
            {
                return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { columnName, sortDirection });
            }

            /// <summary>
            /// Saving and retrieving sorts both go through CallMethodWithUnion, while
            /// SetSortDirection goes through CallMethod. The sorts array is passed as a single
            /// element of the argument array, not spread into it.
            /// </summary>
            public ValidationView SaveSorts(LoginView login, SortView[] sorts)
            {
                return (ValidationView)ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, sorts });
            }

            public SortView[] RetrieveSorts(LoginView login)
            {
                return (SortView[])ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
            }

            public ShortView[] GetFilterItems(LoginView login, string columnName)
            {
                return (ShortView[])ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, columnName });
            }

            public DateRangeFilterView GetFilterDateRange(LoginView login, string columnName)
            {
                return (DateRangeFilterView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, columnName });
            }

            /// <summary>
            /// SetFilters uses CallMethod, while SaveFilters and RetrieveFilters use the union
            /// helper. In all three, the filters array is forwarded whole as one argument.
            /// </summary>
            public ValidationView SetFilters(LoginView login, FilterView[] filters)
            {
                return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, filters });
            }

            public ValidationView SaveFilters(LoginView login, FilterView[] filters)
            {
                return (ValidationView)ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, filters });
            }

            public FilterView[] RetrieveFilters(LoginView login)
            {
                return (FilterView[])ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
            }

            public AttributeTypeView[] GetAdditionalFiltersAttributeTypes(LoginView login)
            {
                return (AttributeTypeView[])ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
            }

            /// <summary>
            /// The attribute array is forwarded whole, and a result that is not a string makes the
            /// cast throw.
            /// </summary>
            public string GetAdditionalFiltersString(LoginView login, AttributeView[] attributes)
            {
                return (string)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, attributes });
            }

            public ValidationView SetAdditionalFiltersAttributes(LoginView login, AttributeView[] attributes)
            {
                // The only setter routed through the intersection helper; the matching save and
                // retrieve members use the union helper.
                return (ValidationView)ServicesHelper.CallMethodWithIntersection(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, attributes });
            }

            public ValidationView SaveAdditionalFiltersAttributes(LoginView login, AttributeView[] attributes)
            {
                return (ValidationView)ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, attributes });
            }

            public AttributeView[] RetrieveAdditionalFiltersAttributes(LoginView login)
            {
                return (AttributeView[])ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
            }

            /// <summary>
            /// Saving, deleting and retrieving settings all use plain CallMethod, unlike the save
            /// and retrieve members for sorts and filters.
            /// </summary>
            public ValidationView SaveObjectPadSettings(LoginView login, ObjectPadSettingsView[] settings)
            {
                return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, settings });
            }

            public ValidationView DeleteObjectPadSettings(LoginView login, ObjectPadSettingsView[] settings)
            {
                return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, settings });
            }

            public ObjectPadSettingsView[] RetrieveObjectPadSettings(LoginView login)
            {
                return (ObjectPadSettingsView[])ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
            }

            /// <summary>
            /// Crystal Reports ReportDocument objects are returned from the helper as they come.
            /// GetAdditionalReports lists ReportView entries through the union helper, and
            /// GetAdditionalReport takes one of those entries and returns a ReportDocument.
            /// </summary>
            public ReportDocument GetGridReport(LoginView login)
            {
                return (ReportDocument)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
            }

            public ReportView[] GetAdditionalReports(LoginView login)
            {
                return (ReportView[])ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
            }

            public ReportDocument GetAdditionalReport(LoginView login, ReportView additionalReport)
            {
                return (ReportDocument)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, additionalReport });
            }

            public ReportDocument GetReportSheet(LoginView login, string id)
            {
                return (ReportDocument)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login, id });
            }
        }
    }
