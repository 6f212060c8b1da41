/*
 * Abstract base for a card component, where every member except the three fields is abstract. A
 * derived class supplies database access, transactions, management model lookup, and the factories
 * for cards and models. Many methods report success as a bool and hand extra results back through
 * ref parameters.
 */
using Microsoft.VisualBasic;
using GBasic;
using GData;
using GGCardSystem;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace GBCard
{
	//=======================================================================
	//Comment : abstract base class of GCard components
	//=======================================================================
	public abstract class GCardComponent
	{
		/// <summary>
		/// Static, so one GError is shared by every instance of every derived component.
		/// </summary>
		public static GError Error;
		public string DSN;
		public GBasic.GDeclaration.EDBDriverType BaseType;

		public abstract bool Init();

		public abstract bool BeginTransaction();

		public abstract bool EndTransaction(bool result);

		/// <summary>
		/// Both result and nbr are ref, so the implementation can replace the caller's values
		/// alongside the bool it returns.
		/// </summary>
		public abstract bool ExecuteQueryWithResult(string Query, ref GBasic.GMDBResultSet result, ref int nbr);

		public abstract bool ExecuteQuery(string Query);

		public abstract bool ConnectDB();

		public abstract void DisconnectDB();

		/// <summary>
		/// ManagementModel is ref, so the implementation can hand a model back in the caller's
		/// variable.
		/// </summary>
		public abstract bool FindManagementModel(string CompanyCode, GData.GDeclaration.ECardType CardType, string Code, ref GCardManagementModel ManagementModel);

		public abstract bool IsAllowed(GData.GCashier Cashier);

		public abstract GCardManagementModel CreateManagementModel();

		public abstract GCardCard CreateCard();

		public abstract bool ScreenTop(ref bool pass, ref bool family, ref string Message, ref bool topnew, ref bool tcurrency);

		public abstract void PrintAllManagementModels(string Param1, string Param2);

		public abstract string GetCardTypeName();

		public abstract GData.GDeclaration.ECardType GetCardType();

		public abstract bool IsCardTypeValid(GData.GDeclaration.ECardType CardType);

		public abstract bool ShowCreate(GGCardSystem.GCardSystem CardSystem, ref GBasic.GCollectionString NumberList);

		public abstract bool GetAllManagementModel(string companycode, GData.GDeclaration.ECardType CardType, ref Microsoft.VisualBasic.Collection ManagementModels);
	}
}
