/*
 * Supplies virtual default methods for the family service contract; each traces through
 * ServicesHelper.TraceMethodNotImplemented only when TraceHelper.UseMethodCallTracking is on, then
 * returns null.
 */
#region Usings

using System.Reflection;
using Torvozo.Services;
using Torvozo.ExchangeFormatsServices;
using Torvozo.Helpers;

#endregion Usings

namespace Torvozo.CRMServices
{
	public class FamilyService: ObjectPadService, IFamilyService
	{
		public virtual FamilyView CreateNewFamily(LoginView login)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}
		
		public virtual ShortView[] GetListItem(LoginView login, FamilyView family, FamilyDataListEnum familyDataList)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		/// <summary>
		/// Returns null rather than an empty member array.
		/// </summary>
		public virtual FamilyMemberView[] GetFamilyMemberList(LoginView login, FamilyView family)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		/// <summary>
		/// Two LinkB2CCustomerWithFamily overloads exist; overriding one in a derived service
		/// leaves the other returning null.
		/// </summary>
		public virtual ValidationView LinkB2CCustomerWithFamily(LoginView login, B2CCustomerView b2cCustomer, FamilyView family)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		/// <summary>
		/// The filiation bond is nullable, so this overload also accepts no bond; the default
		/// returns null whatever it holds.
		/// </summary>
		public virtual ValidationView LinkB2CCustomerWithFamily(LoginView login, B2CCustomerView b2cCustomer, FamilyView family, FiliationBondEnum? filiationBond)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual FamilyView[] GetLinkFamilyList(LoginView login, B2CCustomerView b2cCustomer)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		/// <summary>
		/// Unlinking takes only the customer, not a family; the default returns null.
		/// </summary>
		public virtual ValidationView UnlinkB2CCustomerFromFamily(LoginView login, B2CCustomerView b2cCustomer)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}
	}
}
