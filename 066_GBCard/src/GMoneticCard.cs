/*
 * Abstract card type whose derived classes convert between the card object and a string through
 * Decode and Code, and also show, update, reset and reload the card.
 */
using GBasic;
using GData;
using GGCardSystem;
using Microsoft.VisualBasic;
using System;
using System.Windows.Forms;

namespace GBCard
{
	//=======================================================================
	//Comment : abstract base class of monetic card
	//=======================================================================
	public abstract class GMoneticCard
		: GCardCard
	{
		public abstract bool Decode(string infocard);

		/// <summary>
		/// infocard is ref, so the string is handed back to the caller.
		/// </summary>
		public abstract bool Code(ref string infocard);

		public abstract bool Show(Form frm, bool bShowError);

		public abstract bool Update(short Duration, short Quantity, double Discount, DateTime TicketValidityDate);

		public abstract void Reset();

		public abstract void Reload(DateTime NewEndValidity);


	}
}
