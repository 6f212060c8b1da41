/*
 * Runs one job for a logged-in cashier from the command line. Main sets up tracing and GData, then
 * Register fills each service manager with this host's providers. Login then goes through the
 * LoginServiceManager, which uses the providers Register has just put in place. The job named by
 * the fourth argument runs next, and the logout is always validated afterwards. The exit code is 0
 * only when both the job's result and the logout are true, 1 on any failure, and 2 when fewer than
 * four arguments are given.
 */
using System;
using System.Configuration;
using System.Data;
using System.Globalization;
using System.IO;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using GData;
using Torvozo.Helpers;
using Torvozo.Services;
using TraceExample;

namespace ServicesExample
{
	/// <summary>
	/// ServicesExample.exe &lt;company&gt; &lt;cashier&gt; &lt;password&gt; &lt;job&gt;: the host registers its
	/// providers, logs in through the login dispatcher, does the job and logs out. Jobs: login;
	/// email &lt;to&gt; &lt;subject&gt; &lt;body&gt;; pad (the cashiers' object pad); report (the pad's grid
	/// report, in use until closed); touch (the touch screen right). The trace goes to
	/// ServicesExample.exe.Trace.log.
	/// </summary>
	public static class Program
	{
		/// <summary>The providers of the host's settings (ServicesExample.exe.config).</summary>
		public static void Register()
		{
			// int.Parse throws when SMTPPort is missing or not a number. Only the exact text
			// "true" in TouchScreen allows the touch screen, so "True" does not.
			var settings = ConfigurationManager.AppSettings;
			Register(new SmtpEMailService(settings["MailShipper"], settings["SMTPServer"], int.Parse(settings["SMTPPort"]), settings["MailPickupFolder"]),
				new SettingTouchScreenService(settings["TouchScreen"] == "true"));
		}

		/// <summary>The login and logout providers (also those of 094's example).</summary>
		public static void RegisterLogin()
		{
			// Each manager is cleared before its provider is added, so registering again leaves
			// only these providers in it.
			LoginServiceManager.MyInstance.RegisteredServices.Clear();
			LoginServiceManager.MyInstance.RegisteredServices.Add(new GDataLoginService());
			LogoutServiceManager.MyInstance.RegisteredServices.Clear();
			LogoutServiceManager.MyInstance.RegisteredServices.Add(new ExampleLogoutService());
		}

		public static void Register(SmtpEMailService mail, SettingTouchScreenService touchScreen)
		{
			// The login providers come first, so both ways of registering set them.
			RegisterLogin();
			EMailServiceManager.MyInstance.RegisteredServices.Clear();
			EMailServiceManager.MyInstance.RegisteredServices.Add(mail);
			CashierPadManager.MyInstance.RegisteredServices.Clear();
			CashierPadManager.MyInstance.RegisteredServices.Add(new CashierPadService());
			ReportServiceManager.MyInstance.RegisteredServices.Clear();
			ReportServiceManager.MyInstance.RegisteredServices.Add(new ReportKeeper());
			TouchScreenServiceManager.MyInstance.RegisteredServices.Clear();
			TouchScreenServiceManager.MyInstance.RegisteredServices.Add(touchScreen);
		}

		/// <summary>The login sequence of the front end; null when refused.</summary>
		public static LoginView Login(string companyId, string userId, string password)
		{
			LoginServiceManager logins = LoginServiceManager.MyInstance;
			// An unknown company code is not rejected here: it becomes a CompanyView whose id and
			// text are the raw code, so ValidateLogin judges it.
			CompanyView company = Array.Find(logins.GetCompanies(), c => c.Id == companyId) ?? new CompanyView(companyId, companyId);
			// The provider turns the typed cashier into its own user id (with GDataLoginService,
			// "company|cashier") before the user is looked up, and the user may come back null.
			UserView user = logins.GetUser(logins.TranslateUserId(company, userId));
			LoginValidationView validation = logins.ValidateLogin(company, user, password);
			Console.WriteLine("Login " + company.StringRepresentation + " " + (user == null ? userId : user.StringRepresentation) + ": " + validation.Value);
			// Any validation value other than AllIsOK returns null before a login is created.
			if (validation.Value != LoginValidationValueEnum.AllIsOK) return null;
			CultureInfo culture = CultureInfo.CurrentCulture;
			LoginView login = logins.CreateLogin(company, user, new CultureView(culture.Name, culture.DisplayName, culture.IetfLanguageTag));
			// The login is returned only when FinalizeLoginProcess accepts it.
			return logins.FinalizeLoginProcess(login).Value ? login : null;
		}

		public static int Main(string[] args)
		{
			// UTF-8 without a byte order mark, so redirected output starts with the text itself.
			Console.OutputEncoding = new System.Text.UTF8Encoding(false);
			if (args.Length < 4) { Console.Error.WriteLine("ServicesExample <company> <cashier> <password> login|email <to> <subject> <body>|pad|report|touch"); return 2; }
			TraceHost.Subscribe();
			TraceHelper.UseMethodCallTracking = true;
			// GData must be ready before Login, whose provider queries it.
			if (!GDataGlobal.GD.Init()) { Console.Error.WriteLine(GDataGlobal.GD.Error.ToString()); return 1; }
			Register();
			LoginView login = Login(args[0], args[1], args[2]);
			if (login == null) return 1;
			// Starts as success, so the "login" job and any unknown job name report true.
			ValidationView result = new ValidationView(true);
			switch (args[3])
			{
				case "email":
					EMailConfigurationView configuration = EMailServiceManager.MyInstance.GetEMailConfiguration();
					EMailConfigurationValidationView check = EMailServiceManager.MyInstance.ValidateEMailConfiguration(configuration);
					// A configuration that fails the check is not sent; the check's value name
					// becomes the failure message.
					result = check.Value != EMailConfigurationValidationValueEnum.AllIsOK ? new ValidationView(false, check.Value.ToString())
						: EMailServiceManager.MyInstance.SendEMail(configuration, new EMailView { AddressTo = args[4], Subject = args[5], Body = args[6] });
					break;
				case "pad":
					foreach (DataRow row in CashierPadManager.MyInstance.GetDataTable(login, 0).Rows)
						Console.WriteLine(string.Join("\t", row.ItemArray));
					break;
				case "report":
					ReportDocument report = CashierPadManager.MyInstance.GetGridReport(login);
					// The report is handed to the report manager so that DontUseAnyMoreReports
					// closes it once its text export has been printed.
					ReportServiceManager.MyInstance.UseReport(report);
					// The export goes to CashierList.txt in the program's folder, overwriting any
					// earlier one.
					string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CashierList.txt");
					report.ExportToDisk(ExportFormatType.Text, file);
					Console.Write(File.ReadAllText(file));
					ReportServiceManager.MyInstance.DontUseAnyMoreReports();
					break;
				case "touch":
					result = TouchScreenServiceManager.MyInstance.GetTouchScreenRight();
					break;
			}
			Console.WriteLine(args[3] + ": " + result.Value + " " + result.Message);
			// Logout is validated whatever the job's result.
			ValidationView logout = LogoutServiceManager.MyInstance.ValidateLogout(login);
			Console.WriteLine(logout.Message);
			return result.Value && logout.Value ? 0 : 1;
		}
	}
}
