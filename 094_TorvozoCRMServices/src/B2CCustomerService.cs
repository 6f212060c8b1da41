/*
 * Base implementation of IB2CCustomerService in which every operation records the call when
 * method-call tracking is switched on and then returns a fixed default. Members returning
 * references give null, the two window-property queries give
 * AvailableProperties4B2CCustomerWindow.None, and IsMandatoryField gives false. Every member is
 * virtual, so a subclass can override single operations and keep these defaults for the rest. No
 * state is held, and each result depends on no argument.
 */
using System.Collections.Generic;
using System.Reflection;
using CrystalDecisions.CrystalReports.Engine;

using Torvozo.Helpers;
using Torvozo.Services;


namespace Torvozo.CRMServices
{
	public class B2CCustomerService : ObjectPadService, IB2CCustomerService
	{
		public virtual ValidationView GetB2CCustomerRight(LoginView login, B2CCustomerView b2cCustomer, B2CCustomerFunctionEnum function)
		{
			// The tracking flag is tested first, so the reflection lookup of the current method
			// runs only when tracking is on. The returned null means the caller gets no
			// ValidationView from this base version.
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual B2CCustomerView CreateNewB2CCustomer(LoginView login)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual B2CCustomerView CreateNewB2CCustomerGroup(LoginView login)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// This overload takes a sourceId, but like the parameterless group overload it reads
		/// neither the id nor the login and returns null.
		/// </summary>
		public virtual B2CCustomerView CreateNewB2CCustomerGroup(LoginView login, string sourceId)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual B2CCustomerView CreateNewB2BCustomer(LoginView login)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual B2CCustomerView GetB2CCustomerFromCard(LoginView login, string cardId)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// The four history reports share one shape, a login plus the customer's ShortView, and
		/// each returns null instead of a Crystal Reports ReportDocument.
		/// </summary>
		public virtual ReportDocument GetSaleHistoryReport(LoginView login, ShortView b2cCustomerShortView)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual ReportDocument GetRideHistoryReport(LoginView login, ShortView b2cCustomerShortView)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}
		public virtual ReportDocument GetOrderHistoryReport(LoginView login, ShortView b2cCustomerShortView)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual ReportDocument GetMilesHistoryReport(LoginView login, ShortView b2cCustomerShortView)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// Unlike the history reports, this report takes the full B2CCustomerView rather than a
		/// ShortView.
		/// </summary>
		public virtual ReportDocument GetFamilyMembersReport(LoginView login, B2CCustomerView b2cCustomer)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual ShortView[] GetListItem(LoginView login, B2CCustomerDataListEnum b2CCustomerDataList)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// The result is an enum value and cannot be null, so None is returned as the default
		/// instead.
		/// </summary>
		public virtual AvailableProperties4B2CCustomerWindow GetHiddenProperties(LoginView login, B2CCustomerView b2cCustomer)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return AvailableProperties4B2CCustomerWindow.None;
		}

		public virtual AvailableProperties4B2CCustomerWindow GetDisabledProperties(LoginView login, B2CCustomerView b2cCustomer)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return AvailableProperties4B2CCustomerWindow.None;
		}

		/// <summary>
		/// This is the only member that takes no LoginView, and it answers false for every field
		/// value.
		/// </summary>
		public virtual bool IsMandatoryField(B2CMandatoryFieldsEnum field)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return false;
		}

		public virtual B2CCustomerView GetFastB2CCustomer(LoginView login, string id)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual B2CCustomerView CreateNewFastB2CCustomerGroup(LoginView login)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// quantityToCreate is not inspected here, so zero, negative or large values all produce
		/// the same null result.
		/// </summary>
		public virtual B2CCustomerView[] CreateNewFastB2CCustomers(LoginView login, B2CCustomerView fastB2CCustomerGroup, int quantityToCreate)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual B2CCustomerView[] GetExistingFastChildren(LoginView login, B2CCustomerView fastB2CCustomerGroup)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// Both the previous and the new linked-customer arrays are received, but this version
		/// compares neither and returns null.
		/// </summary>
		public virtual ValidationView UpdateFastB2CCustomers(LoginView login, B2CCustomerView fastB2CCustomerGroup, B2CCustomerView[] previousLinkedFastB2CCustomers, B2CCustomerView[] newLinkedFastB2CCustomers)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// The attribute dictionary is not read; the result is null whatever it holds.
		/// </summary>
		public virtual ListItemView[] GetB2CCustomerGroups(LoginView login, Dictionary<string, AttributeView> fastB2CCustomerGroupAttributes)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}
	}
}
