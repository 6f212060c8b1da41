/*
 * This command-line example initialises the client layer and registers the login provider from the
 * services example, then this program's CRM providers. It logs in, runs the one job named by the
 * fourth argument and logs out. Each service manager is a shared instance whose registered list is
 * cleared before one provider is added, so every call in Main reaches the matching provider in
 * Providers.cs. An unknown job matches no case and goes straight to logout, still returning 0.
 */
using System;
using System.Data;
using System.Globalization;
using GGCLient;
using Torvozo.CRMServices;
using Torvozo.Services;

namespace CRMExample
{
	/// <summary>
	/// CRMExample.exe &lt;company&gt; &lt;cashier&gt; &lt;password&gt; &lt;job&gt;: the host registers its CRM
	/// providers, logs in as 098's example does and calls the job: customer &lt;last name&gt; &lt;first
	/// name&gt; [town] (a new customer), customers, links &lt;customer&gt;, cards &lt;customer&gt;, families,
	/// currency &lt;amount&gt; [&lt;currency&gt;], letters, orders.
	/// </summary>
	public static class Program
	{
		public static void Register()
		{
			// Clearing first means each manager holds exactly one provider, even if Register runs
			// twice.
			B2CCustomerServiceManager.MyInstance.RegisteredServices.Clear();
			B2CCustomerServiceManager.MyInstance.RegisteredServices.Add(new ClientCustomerService());
			B2CCustomerLinkServiceManager.MyInstance.RegisteredServices.Clear();
			B2CCustomerLinkServiceManager.MyInstance.RegisteredServices.Add(new FamilyLinkService());
			CardServiceManager.MyInstance.RegisteredServices.Clear();
			CardServiceManager.MyInstance.RegisteredServices.Add(new BadgeCardService());
			FamilyServiceManager.MyInstance.RegisteredServices.Clear();
			FamilyServiceManager.MyInstance.RegisteredServices.Add(new ClientFamilyService());
			CurrencyServiceManager.MyInstance.RegisteredServices.Clear();
			CurrencyServiceManager.MyInstance.RegisteredServices.Add(new GDataCurrencyService());
			LetterServiceManager.MyInstance.RegisteredServices.Clear();
			LetterServiceManager.MyInstance.RegisteredServices.Add(new ModelLetterService());
			OrderServiceManager.MyInstance.RegisteredServices.Clear();
			OrderServiceManager.MyInstance.RegisteredServices.Add(new ClientOrderService());
		}

		private static void Print(DataTable table)
		{
			foreach (DataRow row in table.Rows) Console.WriteLine(string.Join("\t", row.ItemArray));
		}

		private static void Print(BaseView[] views)
		{
			// A null array prints nothing, just like an empty one.
			foreach (BaseView view in views ?? new BaseView[0]) Console.WriteLine(view.Id + "\t" + view.StringRepresentation);
		}

		public static int Main(string[] args)
		{
			Console.OutputEncoding = new System.Text.UTF8Encoding(false);
			// With fewer than four arguments, it exits with 2 before tracing, initialisation or
			// login.
			if (args.Length < 4) { Console.Error.WriteLine("CRMExample <company> <cashier> <password> customer <last name> <first name> [town]|customers|links <customer>|cards <customer>|families|currency <amount> [<currency>]|letters|orders"); return 2; }
			TraceExample.TraceHost.Subscribe();
			// Init must succeed before registration and login; on failure, the error comes from
			// GBasic's global object and the exit code is 1.
			if (!GGCLientGlobal.GGC.Init(false, "CRMExample")) { Console.Error.WriteLine(GBasic.GBasicGlobal.GB.Error.ToString()); return 1; }
			ServicesExample.Program.RegisterLogin();
			Register();
			LoginView login = ServicesExample.Program.Login(args[0], args[1], args[2]);
			// A failed login exits with 1 without running the logout at the end.
			if (login == null) return 1;
			// For links and cards, the fifth argument is the customer's id; jobs without it get an
			// id of "".
			ShortView customer = new ShortView(args.Length > 4 ? args[4] : "", "");
			switch (args[3])
			{
				case "customer":
					// The provider proposes the next free customer code, and because no record has
					// that code yet, UpdateObject adds the customer instead of updating one.
					B2CCustomerView created = B2CCustomerServiceManager.MyInstance.CreateNewB2CCustomer(login);
					created.LastName = args[4];
					created.FirstName = args[5];
					created.Town = args.Length > 6 ? args[6] : "";
					ValidationView saved = B2CCustomerServiceManager.MyInstance.UpdateObject(login, created);
					// On success it prints the new code; otherwise it prints the provider's error
					// message.
					Console.WriteLine(saved.Value ? "Customer " + created.Id : saved.Message);
					break;
				case "customers": Print(B2CCustomerServiceManager.MyInstance.GetDataTable(login, 0)); break;
				case "links":
					Console.WriteLine("Parents:"); Print(B2CCustomerLinkServiceManager.MyInstance.GetParents(login, customer));
					Console.WriteLine("Children:"); Print(B2CCustomerLinkServiceManager.MyInstance.GetChildren(login, customer));
					break;
				case "cards": Print(CardServiceManager.MyInstance.GetCards(login, customer)); break;
				case "families": Print(FamilyServiceManager.MyInstance.GetDataTable(login, 0)); break;
				case "currency":
					CurrencyServiceManager currencies = CurrencyServiceManager.MyInstance;
					// Without a sixth argument, the target is the main currency, so "currency 10"
					// prints the same amount on both sides.
					CurrencyView main = currencies.GetMainCurrency(), other = args.Length > 5 ? currencies.GetCurrency(args[5]) : main;
					if (other == null) { Console.Error.WriteLine("Unknown currency " + args[5]); break; }
					// The invariant culture makes "12.50" parse with a dot whatever the machine's
					// locale.
					decimal amount = decimal.Parse(args[4], CultureInfo.InvariantCulture);
					Console.WriteLine(currencies.Format(amount, main) + " = " + currencies.Format(currencies.Convert(amount, main, other), other));
					break;
				case "letters": Print(LetterServiceManager.MyInstance.GetLetterConfigurationDefaultTemplates()); break;
				case "orders": Print(OrderServiceManager.MyInstance.GetDataTable(login, 0)); break;
			}
			// Logout runs after every job that reaches the switch, including unknown ones and an
			// unknown currency.
			Console.WriteLine(LogoutServiceManager.MyInstance.ValidateLogout(login).Message);
			return 0;
		}
	}
}
