/*
 * Default ICardService implementation whose members trace the call when method-call tracking is on
 * and then return a fixed answer. Card lookup, creation, update, blocking, unblocking, deletion,
 * list items and the captured card id all yield null. The warning checks differ: the
 * null-selection warning answers true, while the blocked and out-of-date warnings answer false.
 * Unlike the B2C customer service, it derives from no service base class and implements the
 * interface directly, and every member is virtual so it can be overridden.
 */
using System.Reflection;
using CrystalDecisions.CrystalReports.Engine;

using Torvozo.Helpers;
using Torvozo.Services;


namespace Torvozo.CRMServices
{
	public class CardService : ICardService
	{
		public virtual ValidationView GetCardRight(LoginView login, ShortView b2cCustomerShortView, CardView card, CardFunctionEnum function)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// This returns true, the only member here whose default is true.
		/// </summary>
		public virtual bool WarnIfNullOnB2CCustomerSelection(LoginView login)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return true;
		}

		/// <summary>
		/// The default is false, and neither the customer view nor the card is inspected.
		/// </summary>
		public virtual bool WarnIfBlockedOnB2CCustomerSelection(LoginView login, ShortView b2cCustomerShortView, CardView card)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return false;
		}

		public virtual bool WarnIfOutOfDateOnB2CCustomerSelection(LoginView login, ShortView b2cCustomerShortView, CardView card)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return false;
		}

		public virtual CardView CreateCard(LoginView login, ShortView b2cCustomerShortView)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual CardView GetCard(LoginView login, ShortView b2cCustomerShortView, string id)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual CardView[] GetCards(LoginView login, ShortView b2cCustomerShortView)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual ValidationView UpdateCard(LoginView login, ShortView b2cCustomerShortView, CardView card, bool printCard)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// blockAllApplications and the card are not read before null is returned, and the same
		/// holds for the unblock operation.
		/// </summary>
		public virtual ValidationView BlockCard(LoginView login, ShortView b2cCustomerShortView, CardView card, bool blockAllApplications)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual ValidationView UnblockCard(LoginView login, ShortView b2cCustomerShortView, CardView card, bool unblockAllApplications)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual ValidationView DeleteCard(LoginView login, ShortView b2cCustomerShortView, CardView card)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		public virtual ShortView[] GetListItem(LoginView login, CardView card, CardDataListEnum cardDataList)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}

		/// <summary>
		/// Nothing is stored, so GetCapturedCardId still returns null after this call.
		/// </summary>
		public virtual ValidationView SetCapturedCardId(LoginView login, string CardId)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}
		public virtual string GetCapturedCardId(LoginView login)
		{
			if (TraceHelper.UseMethodCallTracking)	ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
			return null;
		}
	}
}
