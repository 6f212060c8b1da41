using System;
using System.Collections.Generic;
using GBasic;
using GData;
using Torvozo.CashDeskPresentationLayer;

namespace SaleProfileExample
{
	/// <summary>
	/// SaleProfileExample.exe &lt;company&gt;: prints the company's sale profiles (code, name).
	/// SaleProfileExample.exe &lt;company&gt; new &lt;name&gt;: a new SaleProfile, given its own
	/// identifier, is written as a sale profile of GData (its identifier as the external reference,
	/// serving every company), then the list is printed.
	/// </summary>
	public static class Program
	{
		public static List<SaleProfile> GetSaleProfiles(GCompany company)
		{
			var profiles = new List<SaleProfile>();
			foreach (GItem item in GCashDeskModel.MakeItemListWithoutCode(company, false))
				profiles.Add(new SaleProfile(item.Code, item.Label));
			return profiles;
		}

		public static bool AddSaleProfile(GCompany company, SaleProfile profile)
		{
			var model = new GCashDeskModel();
			string code = "";
			if (!GCodeGenerator.GetNextCashDeskModelCode(company, ref code)) return false;
			model.CompanyCode.Value = company.Code.Value;
			model.Code.Value = code;
			model.Label.Value = profile.Name;
			model.ExternalRef.Value = profile.Identifier;
			model.Valid.Value = true;
			bool commit = false;
			GBBoolean allCompanies = new GBBoolean(true);
			return model.AddNew(ref commit) && model.LinkCompany(ref company, ref allCompanies, ref commit);
		}

		public static int Main(string[] args)
		{
			Console.OutputEncoding = new System.Text.UTF8Encoding(false);
			GCompany company = new GCompany();
			if (args.Length == 0 || !GDataGlobal.GD.Init() || !GDataGlobal.GD.FindCompany(new GBString(args[0]), ref company))
			{
				Console.Error.WriteLine(args.Length == 0 ? "SaleProfileExample <company> [new <name>]" : GDataGlobal.GD.Error.ToString());
				return 2;
			}
			if (args.Length > 2 && args[1] == "new" && !AddSaleProfile(company, new SaleProfile(args[2])))
			{
				Console.Error.WriteLine(GDataGlobal.GD.Error.ToString());
				return 1;
			}
			foreach (SaleProfile profile in GetSaleProfiles(company))
				Console.WriteLine(profile.Identifier + "\t" + profile.Name);
			return 0;
		}
	}
}
