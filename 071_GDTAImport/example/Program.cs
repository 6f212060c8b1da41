using System;
using System.Collections.Generic;
using GBasic;
using GData;
using GDTAImport;

namespace DtaImportExample
{
	/// <summary>
	/// DtaImportExample.exe import &lt;company&gt;: imports into the company the catalogues the DTA
	/// back office sells on this cash desk's sales channel (INI\GACDTA.ini), printing the importer's
	/// messages. DtaImportExample.exe export &lt;company&gt; [&lt;customer&gt;...]: exports the company's
	/// B2B customers (or those named) to the back office as contacts and prints each one's contact id.
	/// </summary>
	public static class Program
	{
		public static bool Import(GBString company)
		{
			var importer = new GImporter();
			importer.MessageEvent += Console.WriteLine;
			importer.ErrorEvent += e => Console.WriteLine(e.ToString());
			return importer.Import(company);
		}

		public static bool Export(GBString company, IEnumerable<string> codes)
		{
			var customers = new List<GContractCustomer>();
			if (codes == null && !GDataGlobal.GD.FindAllContractCustomer(company, customers)) return false;
			foreach (string code in codes ?? new string[0])
			{
				var customer = new GContractCustomer();
				if (!GDataGlobal.GD.FindContractCustomer(company, new GBString(code), ref customer)) return false;
				customers.Add(customer);
			}
			var exporter = new GB2BExporter();
			exporter.MessageEvent += Console.WriteLine;
			exporter.ErrorEvent += e => Console.WriteLine(e.ToString());
			bool ok = true;
			foreach (GContractCustomer customer in customers)
			{
				ok = exporter.TransfertAndUpdate(customer) && ok;
				Console.WriteLine(customer.Code.Value + "\t" + customer.Name.Value + "\t" + customer.ExternalRef.Value);
			}
			return ok;
		}

		public static int Main(string[] args)
		{
			Console.OutputEncoding = new System.Text.UTF8Encoding(false);
			if (args.Length < 2 || (args[0] != "import" && args[0] != "export"))
			{
				Console.Error.WriteLine("DtaImportExample import <company> | export <company> [<customer>...]");
				return 2;
			}
			if (!GDataGlobal.GD.Init())
			{
				Console.Error.WriteLine(GDataGlobal.GD.Error.ToString());
				return 1;
			}
			var company = new GBString(args[1]);
			bool ok = args[0] == "import" ? Import(company) : Export(company, args.Length > 2 ? new List<string>(args).GetRange(2, args.Length - 2) : null);
			if (!ok) Console.Error.WriteLine(GDataGlobal.GD.Error.ToString());
			return ok ? 0 : 1;
		}
	}
}
