using System;
using System.Configuration;
using Torvozo.AddressProviderServices;

namespace AddressExample
{
	/// <summary>
	/// AddressExample.exe &lt;country&gt; &lt;postal code&gt;: the host creates the address provider its
	/// settings name (AddressProvider) as an IAddressService and searches the postal code, as its
	/// customer form does when a postal code is typed; it prints the region, the cities and the
	/// first address line found.
	/// </summary>
	public static class Program
	{
		public static IAddressService CreateAddressService()
		{
			Type provider = Type.GetType(ConfigurationManager.AppSettings["AddressProvider"], true);
			return (IAddressService)Activator.CreateInstance(provider);
		}

		public static int Main(string[] args)
		{
			if (args.Length != 2)
			{
				Console.Error.WriteLine("AddressExample <country> <postal code>");
				return 2;
			}
			Console.OutputEncoding = new System.Text.UTF8Encoding(false);
			IAddressService addresses = CreateAddressService();
			AddressData address = addresses.GetAddressByZipCodeAndCountryCode(args[0], args[1]);
			if (!addresses.IsAddressSearchAvailable)
			{
				Console.WriteLine("The address search is not available.");
				return 1;
			}
			if (address == null)
			{
				Console.WriteLine("No address for " + args[0] + " " + args[1] + ".");
				return 1;
			}
			Console.WriteLine("Region: " + address.RegionName);
			Console.WriteLine("Cities: " + (address.Cities == null ? "" : string.Join(", ", address.Cities)));
			Console.WriteLine("Address: " + address.Address1stLine);
			return 0;
		}
	}
}
