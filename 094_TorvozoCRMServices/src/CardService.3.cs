/*
 * Supplies virtual default methods for the card service contract. Each one calls
 * ServicesHelper.TraceMethodNotImplemented only when TraceHelper.UseMethodCallTracking is on and
 * then returns null, so a derived service overrides the calls it supports.
 */
#region Usings

using System.Reflection;
using Torvozo.Services;
using Torvozo.Helpers;

#endregion Usings

namespace Torvozo.CRMServices
{
	public class CardService: ObjectPadService, ICardService
	{
		/// <summary>
		/// Returns null rather than a validation result, so a caller must handle null when it
		/// checks a card right.
		/// </summary>
		public virtual ValidationView GetCardRight(LoginView login, CardView card, CardFunctionEnum function)
		{
			if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual CardView CreateNewCard(LoginView login)
		{
			if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual ShortView[] GetListItem(LoginView login, CardView card, CardDataListEnum cardDataList)
		{
			if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}
		
		public virtual CardView[] GetListCardByB2CCustomer(LoginView login, B2CCustomerView b2cCustomer)
		{
			if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

    /// <summary>
    /// Takes an array of cards plus a customer and a contract; the default ignores all of them and
    /// returns null whatever their count.
    /// </summary>
    public virtual ValidationView LinkCardWithContract(LoginView login, CardView[] cards, B2CCustomerView b2cCustomer, ContractView contract)
		{
			if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

    /// <summary>
    /// The contract list and the selected contract both come back null here, not an empty array or
    /// view, so callers must check before indexing.
    /// </summary>
    public virtual ContractView[] GetLinkContractList(LoginView login, CardView card)
    {
			if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}
		
    public virtual ContractView GetSelectedContract(LoginView login, CardView card)
    {
			if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		/// <summary>
		/// Returns null for every SpecialCardEnum value.
		/// </summary>
		public virtual CardView GetSpecialCard(LoginView login, SpecialCardEnum specialCard)
		{
			if (TraceHelper.UseMethodCallTracking)
			{
 				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}
	}
}
