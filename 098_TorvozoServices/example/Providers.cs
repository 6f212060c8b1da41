/*
 * Provides the example's implementations of the login, logout, e-mail, object pad, report and
 * touch screen services. Program.Login calls the login provider in a fixed order: GetCompanies,
 * TranslateUserId, GetUser, ValidateLogin, CreateLogin and FinalizeLoginProcess. The
 * "company|cashier" id built by TranslateUserId travels through those calls, and Connect splits it
 * again to reach GData. ReportKeeper holds each report from UseReport until DontUseAnyMoreReports
 * closes them all.
 */
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net.Mail;
using CrystalDecisions.CrystalReports.Engine;
using GBasic;
using GData;
using Torvozo.Helpers;
using Torvozo.Services;

namespace ServicesExample
{
	/// <summary>Logins as the suite's programs make them: the companies and cashiers of GData (user id "company|cashier").</summary>
	public class GDataLoginService : LoginService
	{
		public override CompanyView[] GetCompanies()
		{
			var companies = new List<CompanyView>();
			// Code is selected twice, the second time under the alias CompanyCode, so the query
			// yields the same three column names as the cashier query in CashierPadService.
			foreach (GItem c in GGData.MakeItemList(true, false, "SELECT Code, Code AS CompanyCode, Name FROM Company", "Code", "CompanyCode", "Name"))
				companies.Add(new CompanyView(c.Code, c.Label));
			return companies.ToArray();
		}

		/// <summary>
		/// Joins company id and cashier code with "|"; Connect reads them back as parts 0 and 1.
		/// </summary>
		public override string TranslateUserId(CompanyView company, string userId) { return IdHelper.FormatId(new[] { company.Id, userId }, "|"); }

		public override UserView GetUser(string userId)
		{
			// A null password tells Connect to pass an empty password and false to GD.Connect. The
			// full name is trimmed, so a missing first name or surname leaves no stray space.
			GCashier cashier = Connect(userId, null);
			return cashier == null ? null : new UserView(userId, (cashier.Name.Value + " " + cashier.Surname.Value).Trim(), cashier.Code.Value);
		}

		public override LoginValidationView ValidateLogin(CompanyView company, UserView user, string userPassword)
		{
			// The checks run in order: company, then user, then password. The first one that fails
			// decides the value, and a bad password carries GData's error text.
			if (GCompany.GetCompanyByCode(company.Id) == null) return new LoginValidationView(LoginValidationValueEnum.BadCompany);
			if (user == null) return new LoginValidationView(LoginValidationValueEnum.BadUser);
			return Connect(user.Id, userPassword) != null ? new LoginValidationView() : new LoginValidationView(LoginValidationValueEnum.BadUserPassword, GDataGlobal.GD.Error.ToString());
		}

		public override LoginView CreateLogin(CompanyView company, UserView user, CultureView culture) { return new LoginView(company.Id, user.ShortName, culture.Id); }

		/// <summary>
		/// Nothing is left to do after CreateLogin, so finalizing always succeeds.
		/// </summary>
		public override ValidationView FinalizeLoginProcess(LoginView login) { return new ValidationView(true); }

		/// <summary>The cashier of the user id; with a password, only when it is his.</summary>
		private static GCashier Connect(string userId, string password)
		{
			GCashier cashier = new GCashier();
			GCashDesk desk = new GCashDesk();
			// GD.Connect fills cashier and desk by reference; the desk is not kept.
			bool ok = GDataGlobal.GD.Connect(new GBString(IdHelper.ExtractPartFromId(userId, "|", 0)), new GBString(IdHelper.ExtractPartFromId(userId, "|", 1)), new GBString(password ?? ""), password != null, ref cashier, ref desk);
			return ok ? cashier : null;
		}
	}

	public class ExampleLogoutService : LogoutService
	{
		/// <summary>
		/// Logout is always accepted; its message is what Program prints.
		/// </summary>
		public override ValidationView ValidateLogout(LoginView login) { return new ValidationView(true, login.UserId + " logged out of company " + login.CompanyId); }
	}

	/// <summary>Mails sent by SMTP with the host's settings, or written as .eml files in its pickup folder when it has one.</summary>
	public class SmtpEMailService : EMailService
	{
		private readonly EMailConfigurationView _configuration;
		private readonly string _pickupFolder;

		public SmtpEMailService(string shipper, string server, int port, string pickupFolder)
		{
			// The configuration is built once and its level is CashDesk. GetEMailConfiguration
			// returns this same instance on every call.
			_configuration = new EMailConfigurationView(SettingsLevelEnum.CashDesk) { ShipperAddress = shipper, SMTPServerAddress = server, SMTPPortNumber = port };
			_pickupFolder = pickupFolder;
		}

		public override EMailConfigurationView GetEMailConfiguration() { return _configuration; }

		public override EMailConfigurationValidationView ValidateEMailConfiguration(EMailConfigurationView configuration)
		{
			// Only the shipper address is checked; the server and port are taken as they are.
			return new EMailConfigurationValidationView(EMailHelper.IsEmailAddress(configuration.ShipperAddress) ? EMailConfigurationValidationValueEnum.AllIsOK : EMailConfigurationValidationValueEnum.BadShipperAddress);
		}

		public override ValidationView SendEMail(EMailConfigurationView configuration, EMailView eMail)
		{
			// When the mail has no sender of its own, the configured shipper is used. Both the
			// message and the client are disposed when the send ends or throws.
			using (var mail = new MailMessage(eMail.AddressFrom ?? configuration.ShipperAddress, eMail.AddressTo, eMail.Subject, eMail.Body))
			using (var client = new SmtpClient(configuration.SMTPServerAddress, configuration.SMTPPortNumber))
			{
				if (!string.IsNullOrEmpty(_pickupFolder))
				{
					client.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory;
					// A relative folder is placed beside the assembly, and an absolute one is kept
					// as is by Path.Combine. CreateDirectory makes the folder when it is missing
					// and gives its full path.
					client.PickupDirectoryLocation = Directory.CreateDirectory(Path.Combine(Path.GetDirectoryName(typeof(CashierPadService).Assembly.Location), _pickupFolder)).FullName;
				}
				client.Send(mail);
				// The message is the pickup folder, which the host prints after the job's result.
				return new ValidationView(true, client.PickupDirectoryLocation);
			}
		}
	}

	/// <summary>The object pad of the login company's cashiers (GData), and its grid report.</summary>
	public class CashierPadService : ObjectPadService
	{
		public override ColumnToDisplayView[] GetColumnsToDisplay() { return new[] { new ColumnToDisplayView("Code"), new ColumnToDisplayView("Name") }; }

		public override DataTable GetDataTable(LoginView login, int currentPageNumber)
		{
			var table = new DataTable("Cashier");
			table.Columns.Add("Code");
			table.Columns.Add("Name");
			// The WHERE clause is completed from the login company id through GBString's
			// VBtoSQLEgal, so only that company's cashiers are listed.
			foreach (GItem c in GGData.MakeItemList(true, false, "SELECT Code, CompanyCode, Name FROM Cashier WHERE CompanyCode" + new GBString(login.CompanyId).VBtoSQLEgal(), "Code", "CompanyCode", "Name"))
				table.Rows.Add(c.Code, c.Label);
			return table;
		}

		public override ReportDocument GetGridReport(LoginView login)
		{
			var report = new ReportDocument();
			// CashierList.rpt must sit beside this assembly. Its data is the first page's table
			// for the login company.
			report.Load(Path.Combine(Path.GetDirectoryName(typeof(CashierPadService).Assembly.Location), "CashierList.rpt"));
			report.SetDataSource(GetDataTable(login, 0));
			return report;
		}
	}

	public class CashierPadManager : ObjectPadServiceManager
	{
		/// <summary>
		/// Program registers its cashier pad provider on, and asks for the pad's data through, this
		/// single instance.
		/// </summary>
		public static readonly CashierPadManager MyInstance = new CashierPadManager();
	}

	/// <summary>Keeps the reports in use and closes them when they are used no more.</summary>
	public class ReportKeeper : ReportService
	{
		/// <summary>
		/// Reports handed over by UseReport stay here until DontUseAnyMoreReports.
		/// </summary>
		private readonly List<ReportDocument> _reports = new List<ReportDocument>();

		public override void UseReport(ReportDocument report) { _reports.Add(report); }

		public override void DontUseAnyMoreReports()
		{
			foreach (ReportDocument report in _reports)
			{
				report.Close();
				TraceHelper.Write("Report closed: " + report.Name);
			}
			// The list is cleared after closing, so a second call closes nothing again.
			_reports.Clear();
		}
	}

	/// <summary>The touch screen is allowed where the host's settings say this post has one.</summary>
	public class SettingTouchScreenService : TouchScreenService
	{
		private readonly bool _allowed;

		public SettingTouchScreenService(bool allowed) { _allowed = allowed; }

		/// <summary>
		/// The message is empty when the right is granted.
		/// </summary>
		public override ValidationView GetTouchScreenRight() { return new ValidationView(_allowed, _allowed ? "" : "no touch screen on this post"); }
	}
}
