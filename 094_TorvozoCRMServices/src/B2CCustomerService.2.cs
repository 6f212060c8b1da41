/*
 * Gives default behaviour for the B2C customer service contract. Every method is virtual and
 * reports itself through ServicesHelper.TraceMethodNotImplemented only when
 * TraceHelper.UseMethodCallTracking is on, then returns an empty answer. The two property queries
 * return None and every other method returns null. A derived service overrides just the calls it
 * supports, and callers must handle these empty results.
 */
#region Usings

using System.Reflection;
using Torvozo.Services;
using CrystalDecisions.CrystalReports.Engine;
using System.Drawing;
using Torvozo.ExchangeFormatsServices;
using Torvozo.Helpers;

#endregion Usings

namespace Torvozo.CRMServices
{
	public class B2CCustomerService: ObjectPadService, IB2CCustomerService
	{		
		/// <summary>
		/// Returns None, the empty flag set, because the return type is a value type and can't be
		/// null.
		/// </summary>
		public virtual AvailableProperties4B2CCustomerWindow GetHiddenProperties(LoginView login, B2CCustomerView b2cCustomer)
		{
		  // The tracking check comes first, so the trace helper is called only when tracking is
		  // switched on; the return value is the same either way.
		  if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return AvailableProperties4B2CCustomerWindow.None;
		}
		
		public virtual AvailableProperties4B2CCustomerWindow GetDisabledProperties(LoginView login, B2CCustomerView b2cCustomer)
		{
		  if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return AvailableProperties4B2CCustomerWindow.None;
		}

    /// <summary>
    /// Returns null, so callers reading the right must check for null before they use the result.
    /// </summary>
    public virtual ValidationView GetB2CCustomerRight(LoginView login, B2CCustomerView b2cCustomer, B2CCustomerFunctionEnum function)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }
    
    /// <summary>
    /// The three create methods share one shape and take only the login; each returns null here, so
    /// no new view exists until a derived service overrides it.
    /// </summary>
    public virtual B2CCustomerView CreateNewB2CCustomer(LoginView login)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }

    public virtual B2CCustomerView CreateNewB2CCustomerGroup(LoginView login)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }

    public virtual B2CCustomerView CreateNewB2BCustomer(LoginView login)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }

    /// <summary>
    /// Returns null rather than an empty array for every B2CCustomerDataListEnum value, so callers
    /// must check before iterating.
    /// </summary>
    public virtual ShortView[] GetListItem(LoginView login, B2CCustomerView b2cCustomer, B2CCustomerDataListEnum b2cCustomerDataList)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }

		public virtual Image GetB2CCustomerPicture(LoginView login, B2CCustomerView b2cCustomer)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }

    public virtual CardView[] GetLinkCardList(LoginView login, B2CCustomerView b2cCustomer)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }

    public virtual ValidationView ForceOpenLinkB2BCustomer(LoginView login, B2CCustomerView b2cCustomer)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }

    public virtual ValidationView ForceOpenLinkB2CCustomerGroup(LoginView login, B2CCustomerView b2cCustomer)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }

    public virtual ReportDocument GetB2CCustomerMilesHistoryReport(LoginView login, B2CCustomerView b2cCustomer)
    {
      if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
    }
	}
}
