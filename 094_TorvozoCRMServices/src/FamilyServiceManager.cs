/*
 * Forwards family service calls to the registered services. Each method puts its arguments in an
 * object array in parameter order and passes it, with the method's own MethodBase, to
 * ServicesHelper.CallMethod, then casts the result. MyInstance creates one shared manager on first
 * use.
 */
#region Usings

using System.Reflection;
using Torvozo.Services;
using Torvozo.ExchangeFormatsServices;

#endregion Usings

namespace Torvozo.CRMServices
{
	public sealed class FamilyServiceManager: ObjectPadServiceManager,IFamilyService
	{
		#region Constructors
		
		/// <summary>
		/// Private, so instances come only from MyInstance.
		/// </summary>
		private FamilyServiceManager()
		{
		}
		
		#endregion Constructors
		
		#region Manage the unique instance
		
		private static FamilyServiceManager _myInstance;
		
		/// <summary>
		/// Returns the instance of the FamilyServiceManager.
		/// </summary>
		public static FamilyServiceManager MyInstance
		{
			get
			{
				// Created on the first read and reused afterwards.
				if (_myInstance == null)
				{
					_myInstance = new FamilyServiceManager();
				}
				return _myInstance;
			}
		}
		
		#endregion Manage the unique instance
    
    #region All services methods

    /// <summary>
		/// Creates a new Family.
		/// </summary>
		public FamilyView CreateNewFamily(LoginView login)
		{
			object[] parameters = new object[] { login };
			return (FamilyView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
    
		/// <summary>
		/// Return the specified datalist for an identified Family.
		/// </summary>
		public ShortView[] GetListItem(LoginView login, FamilyView family, FamilyDataListEnum familyDataList)
		{
			// The FamilyDataListEnum value is boxed as the third element.
			object[] parameters = new object[] { login, family, familyDataList };
			return (ShortView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

    /// <summary>
		/// Returns the Family Members for a Family.
		/// </summary>
    public FamilyMemberView[] GetFamilyMemberList(LoginView login, FamilyView family)
    {
      object[] parameters = new object[] { login, family };
			return (FamilyMemberView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
    }

    /// <summary>
    /// This overload and the next share a name. GetCurrentMethod returns the MethodBase of
    /// whichever one is running, so the helper receives the exact overload with three or four
    /// arguments.
    /// </summary>
    public ValidationView LinkB2CCustomerWithFamily(LoginView login, B2CCustomerView b2cCustomer, FamilyView family)
    {
      object[] parameters = new object[] { login, b2cCustomer, family };
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
    }

    public ValidationView LinkB2CCustomerWithFamily(LoginView login, B2CCustomerView b2cCustomer, FamilyView family, FiliationBondEnum? filiationBond)
    {
      // A null filiationBond is boxed as a null reference, so the fourth element of the array can
      // be null.
      object[] parameters = new object[] { login, b2cCustomer, family, filiationBond };
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
    }

    public FamilyView[] GetLinkFamilyList(LoginView login, B2CCustomerView b2cCustomer)
    {
      object[] parameters = new object[] { login, b2cCustomer };
			return (FamilyView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
    }

    /// <summary>
    /// Only the login and the customer are sent; a null result returns as null, because a reference
    /// cast of null succeeds.
    /// </summary>
    public ValidationView UnlinkB2CCustomerFromFamily(LoginView login, B2CCustomerView b2cCustomer)
    {
      object[] parameters = new object[] { login, b2cCustomer };
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		#endregion All services methods
	}
}
