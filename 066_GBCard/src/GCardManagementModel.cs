/*
 * Abstract base for a card management model, where derived classes provide the label, code and
 * initial amount. Each parameter method receives a card together with a parameter object to work
 * on.
 */
using GData;
using GBasic;
using System;
using System.Windows.Forms;

namespace GBCard
{
	//=======================================================================
	//Comment : abstract base class of card management modle
	//=======================================================================
	public abstract class GCardManagementModel
	{
		/// <summary>
		/// Passed to ShowModel to pick one of three display modes, whose values are 0, 1 and 2 in
		/// declared order.
		/// </summary>
		public enum EShowModel
		{
			ShowExisting,
			ShowNew,
			ShowCreateFrom
		}

		public abstract string GetLabel
		{
			get;
		}

		public abstract string GetCode
		{
			get;
		}

		public abstract int GetInitialAmount
		{
			get;
		}

		public abstract bool IsEnabled(GCardCard Card, DateTime DateVal);

		public abstract bool GetSaleParameter(GCardCard Card, GSaleParameterCard SaleParam);

		public abstract bool GetCreditParameterFromTransaction(GCardCard Card, GCreditParameter CreditParam);

		public abstract bool GetDebitParameterBeforePayment(GCardCard Card, GDebitParameter DebitParam);

		public abstract void ShowModel(GData.GCashier Cashier, EShowModel Mode);

		public abstract bool Delete(bool GCommit);
	}
}
