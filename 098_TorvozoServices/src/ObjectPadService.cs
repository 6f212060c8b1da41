/*
 * Default IObjectPadService implementation: every virtual method passes the current method to
 * ServicesHelper.TraceMethodNotImplemented when TraceHelper.UseMethodCallTracking is on, then
 * returns null, or Int32.MinValue for the three int-returning methods. No argument is read and no
 * state is kept, so the calls have no required order and earlier saves do not affect later
 * retrievals. A subclass overrides the members it supports; callers of any it leaves alone must
 * handle null arrays, tables, reports and validations and negative counts.
 */
using System;
using System.Data;
using System.Reflection;
using CrystalDecisions.CrystalReports.Engine;
using Torvozo.Helpers;

namespace Torvozo.Services
{
    public class ObjectPadService : IObjectPadService
    {
        /// <summary>
        /// Checks if current user is allowed to perform a certain object pad function.
        /// </summary>
        /// <param name="login">Currently logged-in user</param>
        /// <param name="function">Function to validate rights for.</param>
        public virtual ValidationView GetObjectPadRight(LoginView login, ObjectPadFunctionEnum function)
        {
            // The login and function arguments are not read; whether the trace call runs depends
            // only on the global tracking switch.
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            // Callers receive a null ValidationView, not a failed one, unless a subclass overrides
            // this.
            return null;
        }

        /// <summary>
        /// Checks if current user is allowed to perform a certain function on a certain Object.
        /// </summary>
        /// <param name="login">Currently logged-in user</param>
        /// <param name="shortObject">Short object for which to check rights</param>
        /// <param name="function">Function to validate rights for.</param>
        public virtual ValidationView GetObjectRight(LoginView login, ShortView shortObject, ObjectFunctionEnum function)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            // This has the same default as GetObjectPadRight, and the short object passed in is
            // left untouched.
            return null;
        }
        /// <summary>
        /// Typed as BaseView so an override can return any derived view for the id; here it returns
        /// null.
        /// </summary>
        public virtual BaseView GetFullView(LoginView login, string id)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Counterpart that returns a ShortView for the id; the default gives null rather than an
        /// empty view.
        /// </summary>
        public virtual ShortView GetShortView(LoginView login, string id)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// The baseObject is neither copied nor read here; an override must produce and return the
        /// duplicate.
        /// </summary>
        public virtual BaseView DuplicateObject(LoginView login, BaseView baseObject)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Removal returns a null ValidationView here and leaves baseObject as it was.
        /// </summary>
        public virtual ValidationView RemoveObject(LoginView login, BaseView baseObject)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Update likewise returns null and makes no change to baseObject.
        /// </summary>
        public virtual ValidationView UpdateObject(LoginView login, BaseView baseObject)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// The page number is not read; callers get a null DataTable rather than one with no rows.
        /// </summary>
        public virtual DataTable GetDataTable(LoginView login, int currentPageNumber)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }

        /// <summary>
        /// Takes no arguments; the default gives a null array rather than an empty one.
        /// </summary>
        public virtual ColumnToDisplayView[] GetColumnsToDisplay()
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// The default sort columns likewise come back as a null array.
        /// </summary>
        public virtual SortView[] GetDefaultColumnsToSort()
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Returns Int32.MinValue rather than 0, so the default differs from a real empty count of
        /// zero.
        /// </summary>
        public virtual int GetObjectsQuantity(LoginView login, bool filtered)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return Int32.MinValue;
        }
        /// <summary>
        /// Has the same Int32.MinValue default, so a caller that uses it as a page count gets a
        /// negative number.
        /// </summary>
        public virtual int GetPagesQuantity(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return Int32.MinValue;
        }
        /// <summary>
        /// Returns Int32.MinValue for any objectId, including null or empty.
        /// </summary>
        public virtual int GetPageFromObject(LoginView login, string objectId)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return Int32.MinValue;
        }
        /// <summary>
        /// The limitation argument, typed as the abstract ObjectPadLimitationView, is not read in
        /// the default.
        /// </summary>
        public virtual ValidationView SetLimitation(LoginView login, ObjectPadLimitationView limitation)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Unlike most members this takes no LoginView, and both of its arguments are ignored here.
        /// </summary>
        public virtual ValidationView SetSortDirection(string columnName, SortEnum sortDirection)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// SaveSorts and RetrieveSorts form a pair, but the default stores nothing, so
        /// RetrieveSorts returns null even after a save.
        /// </summary>
        public virtual ValidationView SaveSorts(LoginView login, SortView[] sorts)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        public virtual SortView[] RetrieveSorts(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }

        /// <summary>
        /// Items for a column's filter come back as a null ShortView array by default.
        /// </summary>
        public virtual ShortView[] GetFilterItems(LoginView login, string columnName)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Returns null, so the default provides no DateRangeFilterView bounds for the column.
        /// </summary>
        public virtual DateRangeFilterView GetFilterDateRange(LoginView login, string columnName)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// The FilterView array may mix subclasses such as string, short view, numeric range or
        /// date range filters; none of them are inspected here.
        /// </summary>
        public virtual ValidationView SetFilters(LoginView login, FilterView[] filters)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// As with SaveSorts, nothing is stored, so RetrieveFilters still returns null afterwards.
        /// </summary>
        public virtual ValidationView SaveFilters(LoginView login, FilterView[] filters)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        public virtual FilterView[] RetrieveFilters(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }

        /// <summary>
        /// The attribute types for extra filters are a null array by default.
        /// </summary>
        public virtual AttributeTypeView[] GetAdditionalFiltersAttributeTypes(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Returns a null string rather than an empty one, so concatenating it adds nothing, but
        /// calling a string method on it throws.
        /// </summary>
        public virtual string GetAdditionalFiltersString(LoginView login, AttributeView[] attributes)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Set, Save and Retrieve for extra filter attributes share this default of keeping no
        /// state between calls.
        /// </summary>
        public virtual ValidationView SetAdditionalFiltersAttributes(LoginView login, AttributeView[] attributes)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        public virtual ValidationView SaveAdditionalFiltersAttributes(LoginView login, AttributeView[] attributes)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        public virtual AttributeView[] RetrieveAdditionalFiltersAttributes(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Save and Delete return null ValidationViews, and RetrieveObjectPadSettings returns null
        /// whatever settings were passed before.
        /// </summary>
        public virtual ValidationView SaveObjectPadSettings(LoginView login, ObjectPadSettingsView[] settings)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        public virtual ValidationView DeleteObjectPadSettings(LoginView login, ObjectPadSettingsView[] settings)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        public virtual ObjectPadSettingsView[] RetrieveObjectPadSettings(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// ReportDocument comes from the Crystal Reports engine library; the default returns no
        /// report object.
        /// </summary>
        public virtual ReportDocument GetGridReport(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// The list of extra reports is null, so this default offers no ReportView to pass to
        /// GetAdditionalReport.
        /// </summary>
        public virtual ReportView[] GetAdditionalReports(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        public virtual ReportDocument GetAdditionalReport(LoginView login, ReportView additionalReport)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Report sheet for one object id; it is null by default like the other report calls.
        /// </summary>
        public virtual ReportDocument GetReportSheet(LoginView login, string id)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
    }
}
