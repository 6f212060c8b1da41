#region Usings

using System.Reflection;
using Torvozo.Services;
using Torvozo.CRMServices;

#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Singleton dispatcher for card calls to the registered plug-ins.
	/// </summary>
	public sealed class CardServiceManager : ObjectPadServiceManager, ICardService
	{
		#region Constructors
		
		private CardServiceManager()
		{
		}
		
		#endregion Constructors
		
		#region Manage the unique instance
		
		private static CardServiceManager _myInstance;

		/// <summary>
		/// Returns the instance of the CardServiceManager.
		/// </summary>
		public static CardServiceManager MyInstance
		{
			get
			{
				if (_myInstance == null)
				{
					_myInstance = new CardServiceManager();
				}
				return _myInstance;
			}
		}
		
		#endregion Manage the unique instance
    
    #region All services methods
		
		/// <summary>
		/// Return the right on the Card.
		/// </summary>
		public ValidationView GetCardRight(LoginView login, CardView card, CardFunctionEnum function)
		{
			object[] parameters = new object[] { login, card, function };
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

    /// <summary>
		/// Creates a new Card.
		/// </summary>
		public CardView CreateNewCard(LoginView login)
		{
			object[] parameters = new object[] { login };
			return (CardView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Return the specified datalist for an identified Card.
		/// </summary>
		public ShortView[] GetListItem(LoginView login, CardView card, CardDataListEnum cardDataList)
		{
			object[] parameters = new object[] { login, card, cardDataList };
			return (ShortView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Return the card list linked with a given B2CCustomer.
		/// </summary>
    public CardView[] GetListCardByB2CCustomer(LoginView login, B2CCustomerView b2cCustomer)
    {
			object[] parameters = new object[] { login, b2cCustomer };
			return (CardView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Link the 'cards' with the B2CCustomer 'b2cCustomer'.
		/// This service is part of a sequence of calls to link cards. Get the list of possible contracts with 
		///  service 'getLinkContractList'.
		/// </summary>
    public ValidationView LinkCardWithContract(LoginView login, CardView[] cards, B2CCustomerView b2cCustomer, ContractView contract)
		{
			// The cards array is passed as one argument, so all the cards go to the plug-in in a
			// single call.
			object[] parameters = new object[] { login, cards, b2cCustomer, contract};
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Return the list of possible contracts to link with the 'card' given.
		/// </summary>
    public ContractView[] GetLinkContractList(LoginView login, CardView card)
    {
			object[] parameters = new object[] { login, card };
			return (ContractView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Return the first contract of the card in the list (GetListCardByB2CCustomer).
		/// </summary>
    public ContractView GetSelectedContract(LoginView login, CardView card)
    {
			object[] parameters = new object[] { login, card };
			return (ContractView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Return the card associate to 'SpecialCard'.
		/// </summary>
    public CardView GetSpecialCard(LoginView login, SpecialCardEnum specialCard)
    {
			object[] parameters = new object[] { login, specialCard };
			return (CardView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
    }
		
    #endregion All services methods
	}
}
