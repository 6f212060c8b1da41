using System.Collections.Generic;

namespace Torvozo.AddressProviderServices
{
	/// <summary>
	/// Address data
	/// </summary>
	public class AddressData
	{
		/// <summary>
		/// The parameterless form leaves every property null, so callers must null-check Cities
		/// before iterating.
		/// </summary>
		public AddressData()
			: this(null, null, null)
		{
		}

		public AddressData(string regionName, List<string> cities, string address1stLine)
		{
			this.RegionName = regionName;
			// The list is stored by reference, not copied; later changes by the caller show
			// through Cities.
			this.Cities = cities;
			this.Address1stLine = address1stLine;
		}

		/// <summary>
		/// Region name
		/// </summary>
		public string RegionName { get; set; }

		/// <summary>
		/// City name list
		/// </summary>
		public List<string> Cities { get; set; }

		/// <summary>
		/// Address First Line
		/// </summary>
		public string Address1stLine { get; set; }
	}
}
