/*
 * Forwards every B2C customer service call to the services registered with this manager. Each
 * method packs its arguments into an object array in parameter order. It hands that array to
 * ServicesHelper.CallMethod with its own MethodBase from GetCurrentMethod and the inherited
 * RegisteredServices, then casts the object that comes back. One instance is created lazily
 * through MyInstance and reused.
 */
#region Usings

using System.Reflection;
using Torvozo.Services;
using CrystalDecisions.CrystalReports.Engine;
using System.Drawing;
using Torvozo.ExchangeFormatsServices;

#endregion Usings

namespace Torvozo.CRMServices
{
	public sealed class B2CCustomerServiceManager: ObjectPadServiceManager,IB2CCustomerService
	{
		#region Constructors
		
		/// <summary>
		/// Private, so the static MyInstance getter is the only place an instance is made.
		/// </summary>
		private B2CCustomerServiceManager()
		{
		}
		
		#endregion Constructors
		
		#region Manage the unique instance
		
		/// <summary>
		/// Holds the single instance; it stays null until MyInstance is first read.
		/// </summary>
		private static B2CCustomerServiceManager _myInstance;

		/// <summary>
		/// Returns the instance of the B2CCustomerServiceManager.
		/// </summary>
		public static B2CCustomerServiceManager MyInstance
		{
			get
			{
				// The first read creates the manager and later reads return the same object, so
				// what is registered on it is seen by every caller.
				if (_myInstance == null)
				{
					_myInstance = new B2CCustomerServiceManager();
				}
				return _myInstance;
			}
		}
		
		#endregion Manage the unique instance
    
    #region All services methods
    
		/// <summary>
		/// Returns the hidden properties for the instance of B2CCustomer
		/// </summary>
		public AvailableProperties4B2CCustomerWindow GetHiddenProperties(LoginView login, B2CCustomerView b2cCustomer)
		{
			// The array order, login then customer, matches the parameter order of this method.
			object[] parameters = new object[] { login, b2cCustomer };
			object result =  ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);

			// Unboxing a null object to the enum would throw NullReferenceException, so a null
			// result is turned into None, the empty flag set.
			if (result == null)
			{
				return AvailableProperties4B2CCustomerWindow.None;
			}
			
			return (AvailableProperties4B2CCustomerWindow) result;
		}
    
		/// <summary>
		/// Returns the disabled properties for the instance of B2CCustomer
		/// </summary>
		public AvailableProperties4B2CCustomerWindow GetDisabledProperties(LoginView login, B2CCustomerView b2cCustomer)
		{
			object[] parameters = new object[] { login, b2cCustomer };
			object result =  ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);

			if (result == null)
			{
				return AvailableProperties4B2CCustomerWindow.None;
			}
			
			return (AvailableProperties4B2CCustomerWindow) result;
		}

    /// <summary>
		/// Return the right on the B2CCustomer.
		/// </summary>
		public ValidationView GetB2CCustomerRight(LoginView login, B2CCustomerView b2cCustomer, B2CCustomerFunctionEnum function)
		{
			// The function enum is boxed into the array with the other arguments; a null result
			// comes straight back, because a reference cast of null succeeds.
			object[] parameters = new object[] { login, b2cCustomer, function };
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

    public B2CCustomerView CreateNewB2CCustomer(LoginView login)
    {
			object[] parameters = new object[] { login };
			return (B2CCustomerView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

    public B2CCustomerView CreateNewB2CCustomerGroup(LoginView login)
    {
			object[] parameters = new object[] { login };
			return (B2CCustomerView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

    public B2CCustomerView CreateNewB2BCustomer(LoginView login)
    {
			object[] parameters = new object[] { login };
			return (B2CCustomerView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// The B2CCustomerDataListEnum value is boxed and passed third; the result is cast to
		/// ShortView[], so an object of another type throws InvalidCastException.
		/// </summary>
		public ShortView[] GetListItem(LoginView login, B2CCustomerView b2cCustomer, B2CCustomerDataListEnum b2cCustomerDataList)
		{
			object[] parameters = new object[] { login, b2cCustomer, b2cCustomerDataList };
			return (ShortView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		public Image GetB2CCustomerPicture(LoginView login, B2CCustomerView b2cCustomer)
    {
			object[] parameters = new object[] { login, b2cCustomer };
			return (Image) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
    }

    public CardView[] GetLinkCardList(LoginView login, B2CCustomerView b2cCustomer)
    {
			object[] parameters = new object[] { login, b2cCustomer };
			return (CardView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
    }

    /// <summary>
    /// This method and ForceOpenLinkB2CCustomerGroup send the same two arguments and differ only in
    /// method identity, which GetCurrentMethod supplies.
    /// </summary>
    public ValidationView ForceOpenLinkB2BCustomer(LoginView login, B2CCustomerView b2cCustomer)
    {
			object[] parameters = new object[] { login, b2cCustomer };
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

    public ValidationView ForceOpenLinkB2CCustomerGroup(LoginView login, B2CCustomerView b2cCustomer)
    {
			object[] parameters = new object[] { login, b2cCustomer };
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

    public ReportDocument GetB2CCustomerMilesHistoryReport(LoginView login, B2CCustomerView b2cCustomer)
    {
			object[] parameters = new object[] { login, b2cCustomer };
			return (ReportDocument) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
		    
    #endregion All services methods
  }
}
