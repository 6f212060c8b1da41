/*
 * Adds one abstract ShowCard to the management model base, which takes the card, a form and flags,
 * with a ticket code and an amount passed by ref.
 */
using GBasic;
using GData;
using Microsoft.VisualBasic;
using System.Windows.Forms;

namespace GBCard
{
	//=======================================================================
	//Comment : abstract base class of monetic card management modle
	//=======================================================================
	public abstract class GMoneticManagementModel
		: GCardManagementModel
	{
		public abstract bool ShowCard(GBCard.GMoneticCard Card, Form frm, bool bShowError, ref string pTicketCode, ref double pAmount, bool bLoad, string pClientCode);
	}
}
