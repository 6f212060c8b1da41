/*
 * Supplies virtual default methods for the order service contract, covering orders, quotes,
 * operations, mass orders, checking reports, letters and labels, and order payments. Each method
 * calls ServicesHelper.TraceMethodNotImplemented only when TraceHelper.UseMethodCallTracking is
 * on. It then returns null, except the two window property queries, which return None. A derived
 * service overrides just the calls it handles, and any call left alone returns these empty
 * results.
 */
#region Usings

using System.Reflection;
using Torvozo.Services;
using CrystalDecisions.CrystalReports.Engine;
using Torvozo.Helpers;

#endregion Usings

namespace Torvozo.CRMServices
{
	public class OrderService: ObjectPadService, IOrderService
	{
		/// <summary>
		/// Returns null for every OrderFunctionEnum value, so a caller checking a right must handle
		/// null.
		/// </summary>
		public virtual ValidationView GetOrderRight(LoginView login, OrderView order, OrderFunctionEnum function)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual OrderView CreateNewOrder(LoginView login)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		/// <summary>
		/// Quotes and orders both come back as OrderView; the default makes neither and returns
		/// null.
		/// </summary>
		public virtual OrderView CreateNewQuote(LoginView login)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		/// <summary>
		/// GetListItem has two overloads here, one for OrderView with OrderDataListEnum and one for
		/// OrderPaymentView with OrderPaymentDataListEnum; overriding one leaves the other
		/// returning null.
		/// </summary>
		public virtual ShortView[] GetListItem(LoginView login, OrderView order, OrderDataListEnum orderDataList)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual OrderOperationView[] GetOrderOperations(LoginView login, OrderView order)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}	
	
		/// <summary>
		/// Takes the order and the operations array together; the default returns null whatever the
		/// array holds, including null or an empty array.
		/// </summary>
		public virtual ValidationView UpdateOrderOperations(LoginView login, OrderView order, OrderOperationView[] operations)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual OrderView GetCapturedOrder(LoginView login)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual ValidationView SetCapturedOrder(LoginView login, OrderView order)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}
		
		public virtual ValidationView ValidateMassOrder(LoginView login, OrderView order)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		/// <summary>
		/// Receives one order and an array of customer short views; the default makes no orders and
		/// returns null rather than an empty array.
		/// </summary>
		public virtual OrderView[] CreateMassOrders(LoginView login, OrderView order, ShortView[] b2cCustomerShortViews)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}
		
		/// <summary>
		/// This report and the three checking reports all return a null ReportDocument by default,
		/// so callers must check before loading or printing it.
		/// </summary>
		public virtual ReportDocument GetMassOrdersErrorsReport(LoginView login)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual ReportDocument GetOrderOperationCheckingReport(LoginView login, OrderOperationView orderOperation)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual ReportDocument GetOrderCheckingReport(LoginView login, OrderView order)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual ReportDocument GetOrderOperationItemCheckingReport(LoginView login, OrderOperationItemView orderOperationItem)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}
		
		/// <summary>
		/// Returns None, the empty flag set, because the enum return type can't be null.
		/// </summary>
		public virtual AvailableProperties4OrderWindow GetHiddenProperties(LoginView login, OrderView order)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			
			return AvailableProperties4OrderWindow.None;
		}
		
		public virtual AvailableProperties4OrderWindow GetDisabledProperties(LoginView login, OrderView order)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			
			return AvailableProperties4OrderWindow.None;
		}
		
		/// <summary>
		/// Gets the kind to produce, a set of order ids and a manual flag; the default ignores them
		/// and returns null.
		/// </summary>
		public virtual ValidationView ProduceLettersAndLabels(LoginView login, OrderLetterAndLabelEnum toProduce, string[] orderIdentifiers, bool manually)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			
			return null;
		}

		public virtual ValidationView GetOrderPaymentRight(LoginView login, OrderPaymentView orderPayment, OrderPaymentFunctionEnum function)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		/// <summary>
		/// Order payments share this service with orders; the new payment view is null here.
		/// </summary>
		public virtual OrderPaymentView CreateNewOrderPayment(LoginView login)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}

		public virtual ShortView[] GetListItem(LoginView login, OrderPaymentView orderPayment, OrderPaymentDataListEnum orderPaymentDataList)
		{
			if(TraceHelper.UseMethodCallTracking)
			{				
				ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
			}
			return null;
		}
	}
}
