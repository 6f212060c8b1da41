/*
 * Singleton front end for IB2CCustomerService that forwards each call to the services in
 * RegisteredServices through ServicesHelper.CallMethod. Every method boxes its arguments into an
 * object array in parameter order. It passes that array along with the reflection metadata of the
 * method being run, then casts the result to the declared return type. The single instance is
 * created on first access to MyInstance, and the private constructor leaves no other way to get
 * one. Members returning an enum or bool turn a null result into a default before unboxing.
 */
using System.Collections.Generic;
using System.Reflection;
using CrystalDecisions.CrystalReports.Engine;

using Torvozo.Helpers;
using Torvozo.Services;


namespace Torvozo.CRMServices
{
	public sealed class B2CCustomerServiceManager : ObjectPadServiceManager, IB2CCustomerService
	{
		/// <summary>
		/// This backing field holds the singleton and stays null until MyInstance is first read.
		/// </summary>
		private static B2CCustomerServiceManager _myInstance;
		/// <summary>
		/// The constructor is private so that instances come only from MyInstance.
		/// </summary>
		private B2CCustomerServiceManager()
		{
		}
		public static B2CCustomerServiceManager MyInstance
		{
			get
			{
				// The first read creates the instance, and later reads return that same object.
				if (_myInstance == null) _myInstance = new B2CCustomerServiceManager();
				return _myInstance;
			}
		}

		public ValidationView GetB2CCustomerRight(LoginView login, B2CCustomerView b2cCustomer, B2CCustomerFunctionEnum function)
		{
			// Argument order follows the parameter list, and the function enum is boxed into the
			// array.
			object[] list = new object[] { login, b2cCustomer, function };
			// GetCurrentMethod gives this manager method, so ServicesHelper receives its name and
			// signature with the arguments. A null result passes through the reference cast
			// unchanged, while a result of another type would throw InvalidCastException.
			return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public B2CCustomerView CreateNewB2CCustomer(LoginView login)
		{
			object[] list = new object[] { login };
			return (B2CCustomerView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public B2CCustomerView CreateNewB2CCustomerGroup(LoginView login)
		{
			object[] list = new object[] { login };
			return (B2CCustomerView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public B2CCustomerView CreateNewB2CCustomerGroup(LoginView login, string sourceId)
		{
			// Both overloads share a name, so the MethodInfo passed here differs from the
			// one-parameter version only by its signature.
			object[] list = new object[] { login, sourceId };
			return (B2CCustomerView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public B2CCustomerView CreateNewB2BCustomer(LoginView login)
		{
			object[] list = new object[] { login };
			return (B2CCustomerView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public B2CCustomerView GetB2CCustomerFromCard(LoginView login, string cardId)
		{
			object[] list = new object[] { login, cardId };
			return (B2CCustomerView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public ReportDocument GetSaleHistoryReport(LoginView login, ShortView b2cCustomerShortView)
		{
			object[] list = new object[] { login, b2cCustomerShortView };
			return (ReportDocument)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public ReportDocument GetRideHistoryReport(LoginView login, ShortView b2cCustomerShortView)
		{
			object[] list = new object[] { login, b2cCustomerShortView };
			return (ReportDocument)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public ReportDocument GetOrderHistoryReport(LoginView login, ShortView b2cCustomerShortView)
		{
			object[] list = new object[] { login, b2cCustomerShortView };
			return (ReportDocument)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public ReportDocument GetMilesHistoryReport(LoginView login, ShortView b2cCustomerShortView)
		{
			object[] list = new object[] { login, b2cCustomerShortView };
			return (ReportDocument)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public ReportDocument GetFamilyMembersReport(LoginView login, B2CCustomerView b2cCustomer)
		{
			object[] list = new object[] { login, b2cCustomer };
			return (ReportDocument)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public ShortView[] GetListItem(LoginView login, B2CCustomerDataListEnum b2CCustomerDataList)
		{
			object[] list = new object[] { login, b2CCustomerDataList };
			return (ShortView[])ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public AvailableProperties4B2CCustomerWindow GetHiddenProperties(LoginView login, B2CCustomerView b2cCustomer)
		{
			object[] list = new object[] { login, b2cCustomer };
			// The result is kept as object first, because unboxing a null straight to the enum
			// would throw NullReferenceException.
			object retval = ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
			// Null is mapped to None, the same value the base B2CCustomerService returns.
			if (retval == null) return AvailableProperties4B2CCustomerWindow.None;
			else return (AvailableProperties4B2CCustomerWindow)retval;
		}
		public AvailableProperties4B2CCustomerWindow GetDisabledProperties(LoginView login, B2CCustomerView b2cCustomer)
		{
			object[] list = new object[] { login, b2cCustomer };
			// This uses the same null guard as GetHiddenProperties, so a null result becomes None
			// instead of an unboxing exception.
			object retval = ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
			if (retval == null) return AvailableProperties4B2CCustomerWindow.None;
			else return (AvailableProperties4B2CCustomerWindow)retval;
		}
		public bool IsMandatoryField(B2CMandatoryFieldsEnum field)
		{
			// No login is passed, so the array holds only the boxed field enum.
			object[] list = new object[] { field };
			object retval = ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
			// This is the same guard for bool: when CallMethod yields null the caller gets false,
			// and otherwise the boxed bool is unboxed.
			if (retval == null) return false;
			else return (bool)retval;
		}
		public B2CCustomerView GetFastB2CCustomer(LoginView login, string id)
		{
			object[] list = new object[] { login, id };
			return (B2CCustomerView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public B2CCustomerView CreateNewFastB2CCustomerGroup(LoginView login)
		{
			object[] list = new object[] { login };
			return (B2CCustomerView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public B2CCustomerView[] CreateNewFastB2CCustomers(LoginView login, B2CCustomerView fastB2CCustomerGroup, int quantityToCreate)
		{
			// quantityToCreate is boxed as an int. The cast on return needs the result to be a
			// B2CCustomerView[] or null.
			object[] list = new object[] { login, fastB2CCustomerGroup, quantityToCreate };
			return (B2CCustomerView[])ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public B2CCustomerView[] GetExistingFastChildren(LoginView login, B2CCustomerView fastB2CCustomerGroup)
		{
			object[] list = new object[] { login, fastB2CCustomerGroup };
			return (B2CCustomerView[])ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public ValidationView UpdateFastB2CCustomers(LoginView login, B2CCustomerView fastB2CCustomerGroup, B2CCustomerView[] previousLinkedFastB2CCustomers, B2CCustomerView[] newLinkedFastB2CCustomers)
		{
			// The two arrays go in as single elements of the argument array, four elements in all,
			// and are not flattened into it.
			object[] list = new object[] { login, fastB2CCustomerGroup, previousLinkedFastB2CCustomers, newLinkedFastB2CCustomers };
			return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
		public ListItemView[] GetB2CCustomerGroups(LoginView login, Dictionary<string, AttributeView> fastB2CCustomerGroupAttributes)
		{
			// The dictionary reference itself is placed in the array as one element.
			object[] list = new object[] { login, fastB2CCustomerGroupAttributes };
			return (ListItemView[])ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), list);
		}
	}
}
