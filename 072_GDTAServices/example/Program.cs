using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using GACDTA;
using SalesService = GACDTA.SalesService;
using GBasic;
using GData;
using GSale;
using Torvozo.CashDeskServices;
using Torvozo.Services;

namespace CashDeskExample
{
	/// <summary>
	/// CashDeskExample.exe &lt;company&gt; &lt;cashier&gt; &lt;cash desk&gt; &lt;ticket&gt; &lt;price group&gt;
	/// &lt;quantity&gt; &lt;unit price&gt; [&lt;data carrier&gt;...]: the cash desk records the sale (one
	/// data carrier a unit for a controlled ticket) and its payment in the cash state of the
	/// cashier at the cash desk, loads its transaction service plug-in and closes the sale through
	/// it; then prints the order the back office received.
	/// </summary>
	public static class Program
	{
		/// <summary>Records the sale as a new transaction of the open cash state; its code.</summary>
		public static long RecordSale(string company, string ticketCode, string priceGroup, int quantity, double price, string[] carriers)
		{
			GGSale gsl = GSaleGlobal.GSL;
			long code = 0;
			for (GSOperation op = new GSOperation(); gsl.FindNextOperation(ref op); op = new GSOperation()) code = Math.Max(code, op.TransactionCode);
			code++;
			GSOperation header = Operation(code, GSale.GDeclaration.EOperation.EOPTransaction, quantity * price), ticket = Operation(code, GSale.GDeclaration.EOperation.EOPTicket, quantity * price);
			ticket.TicketCompanyCode.Value = company;
			ticket.TicketCode.Value = ticketCode;
			ticket.TicketMinUnit = 1;
			ticket.Usage = 1;
			ticket.Quantity = quantity;
			ticket.TicketPrice.Value = price;
			ticket.PriceGroupCode.Value = priceGroup;
			ticket.StartValidityDate.Value = DateTime.Today;
			bool ok = gsl.AddNewUpdateSOperation(header, 1, true) && gsl.AddNewUpdateSOperation(ticket, 1, true);
			for (short unit = 1; ok && unit <= carriers.Length; unit++)
			{
				var carrier = new GSSaleMoreInfo { NumOrder = unit };
				carrier.Code.Value = "CTNUM";
				carrier.Info.Value = carriers[unit - 1];
				carrier.Store.Value = true;
				ok = ticket.AddNewSSaleMoreInfo(carrier, true);
			}
			return ok && gsl.AddNewUpdateSOperation(Operation(code, GSale.GDeclaration.EOperation.EOPPayment, quantity * price), 1, true) ? code : 0;
		}

		private static GSOperation Operation(long code, GSale.GDeclaration.EOperation type, double amount)
		{
			var op = new GSOperation { InternalRef = GBasicGlobal.GB.InternalRef(), TransactionCode = code, OperationType = type };
			op.Amount.Value = amount;
			op.CurrencyCode.Value = GDataGlobal.GD.MainCurrency.Code.Value;
			return op;
		}

		/// <summary>The plug-in named by its type: the type's MyInstance.</summary>
		public static TransactionService LoadTransactionService(string typeName)
		{
			return (TransactionService)Type.GetType(typeName, true).GetProperty("MyInstance").GetValue(null, null);
		}

		/// <summary>Closes the transaction through the plug-in, what it writes in the cash state kept when it succeeds.</summary>
		public static ValidationView CloseSale(TransactionService service, LoginView login, long code)
		{
			var shift = new ShiftView();
			var transaction = new TransactionView { Id = code.ToString() };
			GSaleGlobal.GSL.BeginTransaction();
			service.BeginPersistence(login, shift, transaction);
			ValidationView closed = service.CloseTransaction(login, shift, transaction);
			service.EndPersistence(closed.Value);
			GSaleGlobal.GSL.EndTransaction(closed.Value);
			return closed;
		}

		public static int Main(string[] args)
		{
			Console.OutputEncoding = new System.Text.UTF8Encoding(false);
			if (args.Length < 7) { Console.Error.WriteLine("CashDeskExample <company> <cashier> <cash desk> <ticket> <price group> <quantity> <unit price> [<data carrier>...]"); return 2; }
			GBString company = new GBString(args[0]);
			GCashDesk desk = new GCashDesk();
			bool found = GDataGlobal.GD.Init() && GDataGlobal.GD.FindCashDesk(company, new GBString(args[2]), ref desk);
			bool ok = found && GSaleGlobal.GSL.Init() && GGCLient.GGCLientGlobal.GGC.Init(false, "CashDeskExample")
				&& (GSaleGlobal.GSL.GetCurrentSCashState(company, new GBString(args[1]), desk.CashDeskModel_Code, desk.Code)
					|| GSaleGlobal.GSL.CreateCurrentSCashState(company, new GBString(args[1]), desk.CashDeskModel_Code, desk.Code));
			long code = ok ? RecordSale(args[0], args[3], args[4], int.Parse(args[5]), double.Parse(args[6], System.Globalization.CultureInfo.InvariantCulture), args.Skip(7).ToArray()) : 0;
			if (code == 0) { Console.Error.WriteLine((found ? GBasicGlobal.GB.Error : GDataGlobal.GD.Error).ToString()); return 1; }

			TransactionService service = LoadTransactionService(ConfigurationManager.AppSettings["TransactionService"]);
			ValidationView closed = CloseSale(service, new LoginView(args[0], args[1], System.Globalization.CultureInfo.CurrentCulture.Name), code);
			Console.WriteLine("Transaction " + code + ": " + closed.Value + " " + closed.Message);
			SalesService.Order order = closed.Value ? ReceivedOrder(code) : null;
			if (order != null)
			{
				Console.WriteLine("Order: total " + order.TotalPrice.Amount + ", contact " + order.ContactId);
				foreach (SalesService.OrderItem item in order.OrderItems)
					Console.WriteLine("  " + item.ProductId + " " + item.PriceCategoryId + " " + item.ConsumerCategoryId + " x" + item.Quantity
						+ (item is SalesService.TicketOrderItem t && t.TicketItems != null ? " " + string.Join(" ", t.TicketItems.Select(i => i.Identifications == null ? "" : string.Join(",", i.Identifications.OfType<SalesService.DataCarrierDescriptor>().Select(c => c.ChipId + "-" + c.SerialNumber)))) : ""));
			}
			GSaleGlobal.GSL.DisconnectSCashState();
			return closed.Value ? 0 : 1;
		}

		/// <summary>The order the back office received for the transaction (the ORDID of its sale); null when none.</summary>
		public static SalesService.Order ReceivedOrder(long code)
		{
			GSOperation op = new GSOperation();
			List<GSSaleMoreInfo> ids = null;
			for (bool found = GSaleGlobal.GSL.SCashState.FindFirstSOperationFromTransactionEx(code, GSale.GDeclaration.FindFirstSOperationFromTransactionModeEnum.None, ref op);
				found && (ids == null || ids.Count == 0); found = GSaleGlobal.GSL.FindNextSOperationFromTransaction(ref op))
				op.FindAllSSaleMoreInfos(ref ids, false, new GBString("ORDID"), 0);
			if (ids == null || ids.Count == 0) return null;
			return GAccessControlDTA.GetSalesService().GetOrder(new SalesService.GetOrderRequest { OrderId = ids[0].Info.Value }).Order;
		}
	}
}
