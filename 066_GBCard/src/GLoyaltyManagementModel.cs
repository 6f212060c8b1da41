/*
 * Adds three abstract loyalty-only members to the management model base; the two bool methods hand
 * their results back through ref parameters.
 */
using System;
using GBasic;
using GData;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace GBCard
{
	//=======================================================================
	//Comment : abstract base class of loyalty card management modle
	//=======================================================================
	public abstract class GLoyaltyManagementModel
		: GCardManagementModel
	{
		public abstract bool GetInfoCreateCard(ref string TicketCode);

		/// <summary>
		/// Both arguments are ref, returning a date and a flag alongside the bool.
		/// </summary>
		public abstract bool GetEndValidityDate(ref DateTime EndVal, ref bool bCanBeModified);

		public abstract string GetPrivilegedPriceGroup();
	}
}
