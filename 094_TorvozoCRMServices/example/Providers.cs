/*
 * These are the CRM providers that the example registers; each reads the customer database through
 * GGCLient, GData, or the data folder. ClientData is their shared helper. Every query is a format
 * string whose {0} and {1} placeholders are filled with string values quoted by GBString.VBtoSQL,
 * and a failed query yields null instead of a table. The table-based services ignore the page
 * number and return all rows of the login's company. The link and card services turn rows into
 * views.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using GBasic;
using GData;
using GGCLient;
using Torvozo.CRMServices;
using Torvozo.Services;

namespace CRMExample
{
	/// <summary>Queries of the customer database (GGCLient), its values quoted as the suite quotes them.</summary>
	public static class ClientData
	{
		public static DataTable Query(string sql, params string[] values)
		{
			GMDBResultSet result = null;
			// Each value is quoted before it is placed, so Query("... CompanyCode={0}", "01") puts
			// the quoted form of "01" where {0} stood; the SQL text itself should hold only
			// placeholders, not raw values.
			string query = string.Format(sql, Array.ConvertAll(values, v => (object)GBString.VBtoSQL(v)));
			// result is read only when the query succeeds; on failure it returns null.
			return GGCLientGlobal.GGC.ExecuteQueryWithResultNoNbr(query, ref result) ? result.Table : null;
		}

		/// <summary>The rows as short views: id and short name the first column, the text the second.</summary>
		public static ShortView[] Views(DataTable table)
		{
			var views = new List<ShortView>();
			foreach (DataRow row in table.Rows)
				views.Add(new ShortView(row[0].ToString(), row[0].ToString(), row[1].ToString()));
			return views.ToArray();
		}
	}

	/// <summary>The customers (Client): the pad's rows, a new customer's code, its record written.</summary>
	public class ClientCustomerService : B2CCustomerService
	{
		public override DataTable GetDataTable(LoginView login, int currentPageNumber)
		{
			// currentPageNumber is not used: every customer of the company comes back in a single
			// table.
			return ClientData.Query("SELECT Code, Name, SurName, Town FROM Client WHERE CompanyCode={0} ORDER BY Code", login.CompanyId);
		}

		public override B2CCustomerView CreateNewB2CCustomer(LoginView login)
		{
			// The new code is one more than the highest numeric code: codes "3", "12" and "A7"
			// give "13", since a non-numeric code counts as 0. No customers at all gives "1".
			int last = 0;
			foreach (DataRow row in ClientData.Query("SELECT Code FROM Client WHERE CompanyCode={0}", login.CompanyId).Rows)
				last = Math.Max(last, int.TryParse(row[0].ToString(), out int n) ? n : 0);
			// A new customer has an empty second field and allows mailing until told otherwise.
			return new B2CCustomerView((last + 1).ToString(), "") { MailingAllowed = true };
		}

		public override ValidationView UpdateObject(LoginView login, BaseView baseObject)
		{
			var view = (B2CCustomerView)baseObject;
			var client = new GClient();
			// Whether the record is found decides whether it is updated or added; either way,
			// every field is overwritten from the view.
			bool exists = GGCLientGlobal.GGC.FindClient(new GBString(login.CompanyId), new GBString(view.Id), ref client);
			client.CompanyCode.Value = login.CompanyId;
			client.Code.Value = view.Id;
			client.Name.Value = view.LastName;
			client.SurName.Value = view.FirstName;
			client.Town.Value = view.Town;
			client.Mailing.Value = view.MailingAllowed;
			bool ok = exists ? client.Update(true) : client.AddNew(true);
			// An empty message marks success; on failure, the message is GBasic's last error.
			return new ValidationView(ok, ok ? "" : GBasicGlobal.GB.Error.ToString());
		}
	}

	/// <summary>Links between customers: a family's head is the parent of its other members.</summary>
	public class FamilyLinkService : B2CCustomerLinkService
	{
		/// <summary>
		/// M is the given customer's membership, O each other member of the same family, and C
		/// their customer rows. The trailing space lets the callers append a further condition.
		/// </summary>
		private const string Members = "SELECT C.Code, C.Name FROM Member M, Member O, Client C WHERE M.CompanyCode={0} AND M.Client_Code={1} "
			+ "AND O.CompanyCode=M.CompanyCode AND O.Family_Code=M.Family_Code AND O.Client_Code<>M.Client_Code AND C.CompanyCode=O.CompanyCode AND C.Code=O.Client_Code ";

		public override ShortView[] GetParents(LoginView login, ShortView b2cCustomer)
		{
			// Parents are the other members flagged as family head.
			return ClientData.Views(ClientData.Query(Members + "AND O.FamilyChef=1 ORDER BY C.Code", login.CompanyId, b2cCustomer.Id));
		}

		public override ShortView[] GetChildren(LoginView login, ShortView b2cCustomer)
		{
			// Children are the other members of a family where the given customer is the head.
			return ClientData.Views(ClientData.Query(Members + "AND M.FamilyChef=1 ORDER BY C.Code", login.CompanyId, b2cCustomer.Id));
		}
	}

	/// <summary>A customer's cards: the badges of his history.</summary>
	public class BadgeCardService : CardService
	{
		public override CardView[] GetCards(LoginView login, ShortView b2cCustomerShortView)
		{
			var cards = new List<CardView>();
			foreach (DataRow row in ClientData.Query("SELECT NumBadge, EndValidityDate, Valid FROM BadgeHisto WHERE CompanyCode={0} AND Client_Code={1} ORDER BY NumBadge", login.CompanyId, b2cCustomerShortView.Id).Rows)
				cards.Add(new CardView(row[0].ToString(), row[0] + (row[1] is DateTime end ? " until " + end.ToShortDateString() : "") + (row[2].ToString() == "1" ? "" : " (not valid)")));
			return cards.ToArray();
		}
	}

	public class ClientFamilyService : FamilyService
	{
		public override DataTable GetDataTable(LoginView login, int currentPageNumber)
		{
			// The LEFT JOIN keeps families with no members; COUNT skips their null member codes,
			// so they show 0.
			return ClientData.Query("SELECT F.Code, F.Label, COUNT(M.Client_Code) AS Members FROM Family F LEFT JOIN Member M ON M.CompanyCode=F.CompanyCode AND M.Family_Code=F.Code WHERE F.CompanyCode={0} GROUP BY F.Code, F.Label ORDER BY F.Code", login.CompanyId);
		}
	}

	public class ClientOrderService : OrderService
	{
		public override DataTable GetDataTable(LoginView login, int currentPageNumber)
		{
			return ClientData.Query("SELECT Code, Client_Code, OrderDate, TotalAmount FROM CurrentOrder WHERE CompanyCode={0} ORDER BY Code", login.CompanyId);
		}
	}

	/// <summary>The currencies of GData: the main one, their formats and exchange rates.</summary>
	public class GDataCurrencyService : CurrencyService
	{
		private static GCurrency Find(CurrencyView view)
		{
			var currency = new GCurrency();
			// It returns null when GData has no currency with that code.
			return GDataGlobal.GD.FindCurrency(new GBString(view.Id), ref currency) ? currency : null;
		}

		public override CurrencyView GetMainCurrency() { return new CurrencyView(GDataGlobal.GD.MainCurrency.Code.Value, GDataGlobal.GD.MainCurrency.Label.Value); }

		public override CurrencyView GetCurrency(string currencyId)
		{
			GCurrency currency = Find(new CurrencyView(currencyId, ""));
			return currency == null ? null : new CurrencyView(currency.Code.Value, currency.Label.Value);
		}

		/// <summary>
		/// The currency must exist: Find's result is used without a null check.
		/// </summary>
		public override string Format(decimal amount, CurrencyView currency) { return Find(currency).FormatCurr((double)amount); }

		public override decimal Convert(decimal sourceAmount, CurrencyView sourceCurrency, CurrencyView destinationCurrency)
		{
			double result = 0;
			// The converted amount arrives through result; if the conversion fails, it returns
			// decimal.MinValue instead.
			return Find(sourceCurrency).Convert((double)sourceAmount, Find(destinationCurrency), ref result) ? (decimal)result : decimal.MinValue;
		}
	}

	/// <summary>The letters' default templates: the model letters of the data folder (Model\Letter).</summary>
	public class ModelLetterService : LetterService
	{
		public override AttributeTypeView[] GetLetterConfigurationDefaultTemplates()
		{
			var templates = new List<AttributeTypeView>();
			// Only .dot files directly in the Model\Letter folder under G7Path are listed, and a
			// missing folder makes Directory.GetFiles throw. Each template gets its name without
			// extension, its file name, and its full path.
			foreach (string file in Directory.GetFiles(Path.Combine(Path.Combine(GBasicGlobal.GB.G7Path, "Model"), "Letter"), "*.dot"))
				templates.Add(new AttributeTypeView(Path.GetFileNameWithoutExtension(file), Path.GetFileName(file), file, AttributeValueRestrictionsEnum.None));
			return templates.ToArray();
		}
	}
}
