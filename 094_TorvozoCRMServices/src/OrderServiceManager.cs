/*
 * Forwards each order service call to the services registered with this manager. Every method
 * packs its arguments into an object array in parameter order. It passes the array, with the
 * MethodBase from GetCurrentMethod and the inherited RegisteredServices, to a ServicesHelper
 * dispatch method, then casts what comes back. Most methods use CallMethod; the two mass-order
 * methods use CallMethodWithUnion. The window property queries turn a null result into None, and
 * MyInstance supplies one shared instance made on first use.
 */
#region Usings

using System.Reflection;
using Torvozo.Services;
using CrystalDecisions.CrystalReports.Engine;
using Torvozo.CRMServices;

#endregion Usings

namespace Torvozo.CRMServices
{
	public sealed class OrderServiceManager : ObjectPadServiceManager, IOrderService
	{
		#region Constructors
		
		/// <summary>
		/// Private, so the MyInstance getter is the only place that creates a manager.
		/// </summary>
		private OrderServiceManager()
		{
		}
		
		#endregion Constructors
		
		#region Manage the unique instance
		
		private static OrderServiceManager _myInstance;

		
		/// <summary>
		/// Returns the instance of the OrderServiceManager.
		/// </summary>
		public static OrderServiceManager MyInstance
		{
			get
			{
				// The first read creates the manager; later reads return the same object.
				if (_myInstance == null)
				{
					_myInstance = new OrderServiceManager();
				}
				return _myInstance;
			}
		}
		
		#endregion Manage the unique instance
		
		#region All services methods
		
		/// <summary>
		/// Return the right on the order.
		/// </summary>
		public ValidationView GetOrderRight(LoginView login, OrderView order, OrderFunctionEnum function)
		{
			// Login, order and the boxed function value go in that order, matching the parameters.
			object[] parameters = new object[] {login, order, function};
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Creates a new order.
		/// </summary>
		public OrderView CreateNewOrder(LoginView login)
		{
			object[] parameters = new object[] {login};
			return (OrderView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Creates a new quote.
		/// </summary>
		public OrderView CreateNewQuote(LoginView login)
		{
			object[] parameters = new object[] {login};
			return (OrderView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Return the specified datalist for an identified order.
		/// </summary>
		public ShortView[] GetListItem(LoginView login, OrderView order, OrderDataListEnum orderDataList)
		{
			object[] parameters = new object[] {login, order, orderDataList};
			// GetCurrentMethod returns this overload's own MethodBase, which is distinct from that
			// of the order-payment GetListItem below, although both share a name.
			return (ShortView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Returns the order operations.
		/// </summary>
		public OrderOperationView[] GetOrderOperations(LoginView login, OrderView order)
		{
			object[] parameters = new object[] {login, order};
			return (OrderOperationView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
		
		/// <summary>
		/// Update the specified order operations.
		/// </summary>
		public ValidationView UpdateOrderOperations(LoginView login, OrderView order, OrderOperationView[] operations)
		{
			object[] parameters = new object[] {login, order, operations};
			// The whole operations array goes in as a single element; it is not spread into
			// separate arguments.
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Return the order to be found in the captured tickets (if any).
		/// </summary>
		public OrderView GetCapturedOrder(LoginView login)
		{
			object[] parameters = new object[] {login};
			// Takes only the login; the captured order comes back cast to OrderView, or as null.
			return (OrderView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Set an order to be found in the captured tickets.
		/// </summary>
		public ValidationView SetCapturedOrder(LoginView login, OrderView order)
		{
			object[] parameters = new object[] {login, order};
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
		
		/// <summary>
		/// Validate the mass order.
		/// </summary>
		public ValidationView ValidateMassOrder(LoginView login, OrderView order)
		{
			object[] parameters = new object[] {login, order};
			// Goes through CallMethodWithUnion instead of CallMethod, like CreateMassOrders below.
			return (ValidationView) ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
		
		/// <summary>
		/// Create The mass orders.
		/// </summary>
		public OrderView[] CreateMassOrders(LoginView login, OrderView order, ShortView[] b2cCustomerShortViews)
		{
			object[] parameters = new object[] {login, order, b2cCustomerShortViews};
			// The result is cast to OrderView[], so an object of another type from the helper
			// throws InvalidCastException, and null passes through.
			return (OrderView[]) ServicesHelper.CallMethodWithUnion(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Returns the mass orders errors report.
		/// </summary>
		public ReportDocument GetMassOrdersErrorsReport(LoginView login)
		{
			object[] parameters = new object[] {login};
			// The mass orders errors report takes only the login, not an order.
			return (ReportDocument) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Returns the order operation checking report.
		/// </summary>
		public ReportDocument GetOrderOperationCheckingReport(LoginView login, OrderOperationView orderOperation)
		{
			object[] parameters = new object[] {login, orderOperation};
			return (ReportDocument) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Passes a single operation item with the login, the same shape as the operation and order
		/// checking reports around it.
		/// </summary>
		public ReportDocument GetOrderOperationItemCheckingReport(LoginView login, OrderOperationItemView orderOperationItem)
		{
			object[] parameters = new object[] {login, orderOperationItem};
			return (ReportDocument) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
		
		/// <summary>
		/// Returns the order checking report.
		/// </summary>
		public ReportDocument GetOrderCheckingReport(LoginView login, OrderView order)
		{
			object[] parameters = new object[] {login, order};
			return (ReportDocument) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
		
		public AvailableProperties4OrderWindow GetHiddenProperties(LoginView login, OrderView order)
		{
			object[] parameters = new object[] {login, order};
			object result = ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
			
			// Unboxing null to the enum would throw NullReferenceException, so a null result
			// becomes None.
			if (result == null)
			{
				return AvailableProperties4OrderWindow.None;
			}
			
			return (AvailableProperties4OrderWindow) result;
		}
		
		public AvailableProperties4OrderWindow GetDisabledProperties(LoginView login, OrderView order)
		{
			object[] parameters = new object[] {login, order};
			object result = ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
			
			// This is the same null-to-None mapping as in GetHiddenProperties; both methods need
			// it because the enum is a value type.
			if (result == null)
			{
				return AvailableProperties4OrderWindow.None;
			}
			
			return (AvailableProperties4OrderWindow) result;
		}

		public ValidationView ProduceLettersAndLabels(LoginView login, OrderLetterAndLabelEnum toProduce, string[] orderIdentifiers, bool manually)
		{
			// The bool manually and the enum toProduce are boxed into the array beside the id
			// array, which travels as one element.
			object[] parameters = new object[] {login, toProduce, orderIdentifiers, manually};
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Return the right on the order payment.
		/// </summary>
		public ValidationView GetOrderPaymentRight(LoginView login, OrderPaymentView orderPayment, OrderPaymentFunctionEnum function)
		{
			// Order payment rights use OrderPaymentFunctionEnum, which is separate from the order
			// rights enum, but go through the same manager.
			object[] parameters = new object[] {login, orderPayment, function};
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Creates a new order payment.
		/// </summary>
		public OrderPaymentView CreateNewOrderPayment(LoginView login)
		{
			// Only the login is sent; the new payment view comes back cast, or as null.
			object[] parameters = new object[] {login};
			return (OrderPaymentView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Return the specified datalist for an identified order payment.
		/// </summary>
		public ShortView[] GetListItem(LoginView login, OrderPaymentView orderPayment, OrderPaymentDataListEnum orderPaymentDataList)
		{
			// The second GetListItem overload, for order payments; its MethodBase differs from the
			// order overload above.
			object[] parameters = new object[] {login, orderPayment, orderPaymentDataList};
			return (ShortView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		#endregion All services methods
	}
}
